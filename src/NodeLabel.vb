Module NodeLabel
    Friend Current As String
End Module
