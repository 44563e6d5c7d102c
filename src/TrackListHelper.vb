Module TrackListHelper
    ''' <summary>
    ''' Repaints the main window's library panel, which lists the tracks.
    ''' </summary>
    Friend Sub Refresh()
        If TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.LibraryPanel.Invalidate(True)
    End Sub
End Module
