Module StatusBarHelper
    ''' <summary>
    ''' Repaints the main window's resume button and the icons on it.
    ''' </summary>
    Friend Sub RefreshIcons()
        If TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.ResumeButton.Invalidate(True)
    End Sub
End Module
