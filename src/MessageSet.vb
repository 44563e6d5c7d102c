Module MessageSet
    Friend DocumentError As String
End Module
