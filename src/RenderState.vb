Module RenderState
    Friend IsPainting As Boolean
    Friend ScaleStyles As TextRenderModule.ScaleStyle()
End Module
