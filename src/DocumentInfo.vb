Module DocumentInfo
    Friend Title As String
End Module
