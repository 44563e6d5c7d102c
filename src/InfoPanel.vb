Module InfoPanel
    Friend Bounds As Rectangle
    Friend IsOpen As Boolean
End Module
