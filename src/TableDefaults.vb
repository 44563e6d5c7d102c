Module TableDefaults
    Friend Columns As TextRenderModule.BrushStyle()
    Friend StopRequested As Boolean
End Module
