Module SelectionState
    Friend HasSelection As Boolean
    Friend Index As Integer
    Friend Indexes As Integer()
End Module
