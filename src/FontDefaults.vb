Module FontDefaults
    Friend Face As Color
    Friend FontName As String
    Friend Offsets As Integer()
    Friend SecondMatrix As System.Drawing.Drawing2D.Matrix
    Friend ShadowPoints(2) As Point
    Friend Sizes As Integer()
    Friend TempFilePath As String
End Module
