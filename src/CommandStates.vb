Module CommandStates
    ''' <summary>
    ''' The last state set for each command id.
    ''' </summary>
    Friend ReadOnly States As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Sets the state of command; the window's buttons show it when they are next updated.
    ''' </summary>
    Friend Sub SetState(ByVal command As Integer, ByVal state As Integer)
        States(command) = state
    End Sub
End Module
