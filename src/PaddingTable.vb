Module PaddingTable
    Friend Sizes As Integer()
End Module
