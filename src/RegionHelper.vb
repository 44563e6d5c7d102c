Module RegionHelper
    ''' <summary>
    ''' Adds rect to region; a region that is Nothing starts as that rectangle.
    ''' </summary>
    Friend Sub AddRectangle(ByRef region As Region, ByVal rect As Rectangle)
        If region Is Nothing Then
            region = New Region(rect)
        Else
            region.Union(rect)
        End If
    End Sub
End Module
