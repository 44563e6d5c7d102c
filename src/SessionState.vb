Module SessionState
    Friend IsFinished As Boolean
    Friend LastFile As String
    Friend Sequence As Integer
    Friend Started As Boolean
End Module
