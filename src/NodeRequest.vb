Module NodeRequest
    Friend Key As String
End Module
