Module SidePanel
    ''' <summary>
    ''' Redraws the main window's side panel; before the main window exists there is nothing to draw.
    ''' </summary>
    Friend Sub Redraw()
        If TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.SidePanel.Invalidate(True)
    End Sub
End Module
