Module ClosingGuard
    ''' <summary>
    ''' The first close request ends the program: the message loop ends once the Closing event,
    ''' with its clean-up, is over. Later requests change nothing.
    ''' </summary>
    Friend Sub Enter()
        If ExitState.IsClosing Then Exit Sub
        ExitState.IsClosing = True
        Application.ExitThread()
    End Sub
End Module
