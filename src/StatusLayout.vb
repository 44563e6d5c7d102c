Module StatusLayout
    Friend Bounds As Rectangle
End Module
