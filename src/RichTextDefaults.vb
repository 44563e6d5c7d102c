Module RichTextDefaults
    Friend BreakPositions As Integer()
    Friend Controls As TextRenderModule.ControlStyle()
    Friend FirstIndent As Integer
    Friend IsLoaded As Boolean
    Friend Parameters As Single()
    Friend Styles As TextRenderModule.ControlStyle()
End Module
