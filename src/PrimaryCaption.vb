Module PrimaryCaption
    ''' <summary>
    ''' The window caption: the open document's name, or the current item's title when it has one.
    ''' </summary>
    Friend Function Build() As String
        If CurrentItem.Title IsNot Nothing AndAlso CurrentItem.Title.Length > 0 Then Return CurrentItem.Title
        If ScaleTracker.CurrentFile Is Nothing Then Return ""
        Return System.IO.Path.GetFileNameWithoutExtension(ScaleTracker.CurrentFile)
    End Function
End Module
