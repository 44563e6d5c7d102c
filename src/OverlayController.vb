Module OverlayController
    ''' <summary>
    ''' Sizes the selection flags for entries 1 to count, all cleared.
    ''' </summary>
    Friend Sub AllocateFlags(ByVal count As Integer)
        ReDim ClipRegionHelpers.Checked(count)
        ReDim ClipRegionHelpers.Chosen(count)
        ReDim ClipRegionHelpers.Flagged(count)
        ReDim ClipRegionHelpers.Grouped(count)
        ReDim ClipRegionHelpers.Highlighted(count)
        ReDim ClipRegionHelpers.Locked(count)
        ReDim ClipRegionHelpers.Marked(count)
        ReDim ClipRegionHelpers.Pressed(count)
        ReDim ClipRegionHelpers.FirstReady(count)
        ReDim ClipRegionHelpers.SecondReady(count)
        ReDim ClipRegionHelpers.ThirdReady(count)
    End Sub

    ''' <summary>
    ''' Loads an image file into memory (the file is not kept open). found tells whether the file
    ''' exists, valid whether it could be read as an image; image is Nothing unless both hold.
    ''' </summary>
    Friend Sub TryLoadImage(ByVal fileName As String, ByRef found As Boolean, ByRef valid As Boolean, ByRef image As Image)
        image = Nothing
        valid = False
        found = Not String.IsNullOrEmpty(fileName) AndAlso IO.File.Exists(fileName)
        If Not found Then Exit Sub
        Try
            Using stream As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Using loaded As Image = Image.FromStream(stream)
                    image = New Bitmap(loaded)
                End Using
            End Using
            valid = True
        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is IO.IOException OrElse TypeOf ex Is OutOfMemoryException
            valid = False
        End Try
    End Sub
End Module
