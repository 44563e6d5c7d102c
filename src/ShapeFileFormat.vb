Module ShapeFileFormat
    Friend FillColor As Color
    Friend FrameColor As Color
    Friend LayerCodes As Integer()
    Friend RecordCount As Integer
    Friend SessionDataFile2 As String
    Friend Styles As TextRenderModule.HatchStyle()
    Friend Shapes As ShapeEntry()

    ''' <summary>
    ''' One entry per kind-24 object.
    ''' </summary>
    Friend Structure ShapeEntry
        Friend ParentKind As Integer
        Friend ParentId As Integer
        Friend PrimaryId As Integer
        Friend SecondaryId As Integer
        Friend SizeMode As Integer
        Friend SizeIndex As Integer
    End Structure
End Module
