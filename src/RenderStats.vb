Module RenderStats
    Friend GlyphCount As Integer
End Module
