Module GroupMode
    Friend Active As Boolean
End Module
