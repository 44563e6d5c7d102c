Module TextStyleTable
    Friend Styles As TextRenderModule.TextStyle()
End Module
