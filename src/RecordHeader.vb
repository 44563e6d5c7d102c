Module RecordHeader
    Friend CellIds As Integer()
    Friend Count As Integer
    Friend IsPainting As Boolean
    Friend IsValid As Boolean
    Friend Names As String()
    Friend Offset As Single
    Friend Offsets As Long()
    Friend Progress As Single
    Friend Revision As Single
    Friend Weight As Single
    Friend ZoomFactor As Single
End Module
