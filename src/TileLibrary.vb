Module TileLibrary
    Friend Tiles As TileEntry()

    Friend Structure TileEntry
        Friend FileName As String
        Friend Width As Integer
        Friend Height As Integer
    End Structure
End Module
