Module ClosingGuard
    ''' <summary>
    ''' The first close request ends the program: the message loop ends once the Closing event is
    ''' over, and the program is exiting, so the window does not rerun the start-up. Later requests
    ''' change nothing.
    ''' </summary>
    Friend Sub Enter()
        If ExitState.IsClosing Then Exit Sub
        ExitState.IsClosing = True
        AppState.IsExiting = True
        Application.ExitThread()
    End Sub
End Module
