Module CoverHelper
    ''' <summary>
    ''' Repaints the cover's area of the main window while the cover is shown.
    ''' </summary>
    Friend Sub Refresh()
        If Not CoverState.IsShown OrElse TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.Invalidate(CoverLayout.Bounds, True)
    End Sub
End Module
