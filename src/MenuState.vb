Module MenuState
    Friend IsOpen As Boolean
    ''' <summary>The ids of the commands shown checked.</summary>
    Friend ReadOnly CheckedCommands As New HashSet(Of Integer)

    Friend Sub SetChecked(ByVal command As Integer, ByVal checked As Boolean)
        If checked Then
            CheckedCommands.Add(command)
        Else
            CheckedCommands.Remove(command)
        End If
    End Sub
End Module
