Module SearchHelpers
    ''' <summary>
    ''' Shows the window, restored if it was minimised, and brings it to the front.
    ''' </summary>
    Friend Sub OpenWindow(ByVal window As Form)
        If window.WindowState = FormWindowState.Minimized Then
            window.WindowState = FormWindowState.Normal
        End If
        window.Show()
        window.Activate()
    End Sub

    Friend Sub ShowError(ByVal message As String)
        MsgBox(message, MsgBoxStyle.Critical)
    End Sub
End Module
