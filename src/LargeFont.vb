Module LargeFont
    Friend Enabled As Boolean
End Module
