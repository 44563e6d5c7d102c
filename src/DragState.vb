Module DragState
    Friend IsDragging As Boolean
End Module
