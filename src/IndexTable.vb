Module IndexTable
    Friend Current As Integer
    Friend Columns As Integer()
    Friend Rows As Integer()
    Friend ImageIndex As Integer
    Friend MarkerIndex As Integer
    Friend StatusLabel As Label
    Friend TitleSource As Control
    Friend Images(50) As Image
End Module
