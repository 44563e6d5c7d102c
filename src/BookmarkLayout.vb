Module BookmarkLayout
    Friend Bounds As Rectangle
End Module
