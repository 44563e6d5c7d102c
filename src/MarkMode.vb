Module MarkMode
    Friend Active As Boolean
End Module
