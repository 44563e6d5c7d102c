Module CloseAction
    ''' <summary>
    ''' Asks the main window to close; its Closing handler decides what follows.
    ''' </summary>
    Friend Sub Run()
        TimingState.MainWindow.Close()
    End Sub
End Module
