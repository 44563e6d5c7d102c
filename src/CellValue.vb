Module CellValue
    Friend Bounds As Rectangle
    Friend CurrentPageNumber As Integer
    Friend Codes As Integer()
    Friend LoadErrorId As Integer
    Friend PreviewBounds As Rectangle
End Module
