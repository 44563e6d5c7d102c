Module EditMode
    Friend IsTextMode As Boolean
End Module
