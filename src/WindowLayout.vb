Module WindowLayout
    Friend Bounds As Rectangle
    Friend CurrentHeight As Integer
    Friend ItemCount As Integer
    Friend SavedBounds As Rectangle
End Module
