Module SliderState
    Friend IsDragging As Boolean
End Module
