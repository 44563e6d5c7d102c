Module SliderLayout
    Friend Bounds As Rectangle
    Friend IsDragging As Boolean
End Module
