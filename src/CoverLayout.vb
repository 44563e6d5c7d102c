Module CoverLayout
    Friend Bounds As Rectangle
End Module
