Module PlaylistView
    ''' <summary>
    ''' Repaints the main window's playlist panel.
    ''' </summary>
    Friend Sub Refresh()
        If TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.PlaylistPanel.Invalidate(True)
    End Sub
End Module
