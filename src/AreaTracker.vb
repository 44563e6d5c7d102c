Module AreaTracker
    ''' <summary>
    ''' The display repaints the area just drawn on the canvas.
    ''' </summary>
    Friend Sub MarkArea(ByVal area As Rectangle)
        ScreenHelper.Display.DisplayPanel.Invalidate(area)
    End Sub
End Module
