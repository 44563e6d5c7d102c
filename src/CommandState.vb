Module CommandState
    Friend CurrentValue As Integer
    Friend PendingCommand As Integer
End Module
