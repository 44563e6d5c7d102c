Module ViewRestorer
    ''' <summary>
    ''' Lays the main window's view out again after it comes back from minimised.
    ''' </summary>
    Friend Sub Restore()
        TimingState.MainWindow.UpdateView()
    End Sub
End Module
