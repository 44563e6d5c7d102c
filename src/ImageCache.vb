Module ImageCache
    Friend Captions(15) As String
    Friend FileNames(15) As String
    Friend Images(15) As Image
    Friend ItemCount As Integer
    Friend ItemSlots As Integer()
    Friend ItemTiles As Integer()
    Friend RefreshOnActivate As Boolean
    Friend UseCounts(15) As Integer
End Module
