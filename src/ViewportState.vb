Module ViewportState
    Friend ResetCount As Integer
    Friend VisibleBounds As Rectangle
End Module
