Module WindowBounds
    Friend SavedBounds As Rectangle
End Module
