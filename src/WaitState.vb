Module WaitState
    ''' <summary>
    ''' Ends the wait while the main window is built.
    ''' </summary>
    Friend Sub Finish()
        LoadState.IsWaiting = False
    End Sub
End Module
