Module ScaleTable
    Friend Scales As TextRenderModule.ScaleStyle()
End Module
