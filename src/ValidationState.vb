Module ValidationState
    Friend Messages(50) As String
End Module
