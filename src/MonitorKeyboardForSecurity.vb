''' <summary>
''' Every form's key handling starts here. The keys that call up the Windows shell over the program
''' (the Windows keys and the application key) are marked handled, so no form acts on them.
''' </summary>
Friend NotInheritable Class MonitorKeyboardForSecurity
    Friend Shared ReadOnly Instance As New MonitorKeyboardForSecurity

    Friend Sub TestKeyForWindowsSecurity(ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.LWin, Keys.RWin, Keys.Apps
                e.Handled = True
        End Select
    End Sub
End Class
