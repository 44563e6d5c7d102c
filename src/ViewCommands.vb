Module ViewCommands
    ''' <summary>
    ''' The view commands (90, 91) switch the viewer between full screen and the normal window.
    ''' </summary>
    Friend Sub Execute()
        If ViewState.IsFullScreen Then
            ViewModes.ShowNormal()
        Else
            ViewModes.SetMode(31)
        End If
    End Sub
End Module
