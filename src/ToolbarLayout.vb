Module ToolbarLayout
    Friend Bounds As Rectangle
End Module
