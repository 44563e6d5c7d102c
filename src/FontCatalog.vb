Module FontCatalog
    Friend Pens As TextRenderModule.PenStyle()
    Friend Slots As TextRenderModule.RenderQuality()
End Module
