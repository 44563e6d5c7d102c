Module DocumentState
    Friend IsHexFormat As Boolean
    Friend Version As Integer
End Module
