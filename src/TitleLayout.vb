Module TitleLayout
    Friend Bounds As Rectangle
End Module
