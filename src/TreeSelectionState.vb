Module TreeSelectionState
    Friend HasSelection As Boolean
End Module
