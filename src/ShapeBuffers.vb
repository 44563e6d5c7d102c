Module ShapeBuffers
    Friend Const ShapeMargin As Integer = 2
    Friend ShapeTitle As String
    Friend ShapeIndices As Integer()
    Friend Const ShapeSides As Integer = 4
    Friend ShapeOffsets As Long()
    ''' <summary>
    ''' This is a separate array from ExportFlags even though the values are the same, so changing
    ''' one does not affect the other.
    ''' </summary>
    Friend ShapeFlags As Byte() = New Byte() {1, 0, 1}
    Friend ShapeColor As Color = Color.FromArgb(255, 48, 48, 48)
End Module
