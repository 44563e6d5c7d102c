Module BitmapCache
    Friend Active As Boolean
    Friend CachedImage As Image
    Friend Enabled As Boolean
    Friend IsReady As Boolean
    Friend IsStale As Boolean
    Friend IsValid As Boolean
    Friend LastWidth As Integer
    Friend ObjectMoveActive As Boolean
    Friend Selected As Boolean
    Friend Sizes As Integer()
    Friend SlotSizes(8) As Integer
End Module
