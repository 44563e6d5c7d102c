Module PrintCommands
    ''' <summary>
    ''' Opens the print setup and preview window over the main window and waits until it closes.
    ''' </summary>
    Friend Sub Print()
        Dim dialog As New MainForm2
        dialog.ShowDialog(TimingState.MainWindow)
        dialog.Dispose()
    End Sub
End Module
