Module FilterState
    Friend CurrentValue As Integer
    Friend IsChanged As Boolean
End Module
