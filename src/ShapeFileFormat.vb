Module ShapeFileFormat
    Friend FillColor As Color
    Friend FrameColor As Color
    Friend LayerCodes As Integer()
    Friend RecordCount As Integer
    Friend SessionDataFile2 As String
    Friend SessionFileName As String
    Friend Styles As TextRenderModule.HatchStyle()
End Module
