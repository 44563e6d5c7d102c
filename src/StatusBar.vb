Module StatusBar
    ''' <summary>
    ''' Clears the main window's status line, once the window exists.
    ''' </summary>
    Friend Sub Clear()
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.ClearStatus()
    End Sub
End Module
