Module ImageTileSet
    Friend HasTiles As Boolean
    Friend IsBusy As Boolean
    Friend IsLoaded As Boolean
    Friend TileBackground As Color
    Friend TileBitmaps(8) As Image
End Module
