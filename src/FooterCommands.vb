Module FooterCommands
    ''' <summary>
    ''' Command 1 shows or hides the main window's footer: it flips the footer setting, and the
    ''' window applies it to its panels.
    ''' </summary>
    Friend Sub Execute()
        DepthCounter.ShowFooter = Not DepthCounter.ShowFooter
        TimingState.MainWindow.ShowPlayerPanels()
    End Sub
End Module
