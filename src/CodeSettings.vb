Module CodeSettings
    Friend CodeText As String
End Module
