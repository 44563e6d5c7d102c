Module StatusBarHelper
    ''' <summary>
    ''' Repaints the main window's status pane and the button icons on it.
    ''' </summary>
    Friend Sub RefreshIcons()
        If TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.StatusPane.Invalidate(True)
    End Sub
End Module
