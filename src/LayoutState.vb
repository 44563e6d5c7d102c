Module LayoutState
    Friend ClientArea As Size
    Friend Mode As Integer
    Friend NeedsRebuild As Boolean
End Module
