Module ScaleItems
    Friend Items As TextRenderModule.ScaleStyle()
End Module
