Module ColorState
    Friend IsChanged As Boolean
End Module
