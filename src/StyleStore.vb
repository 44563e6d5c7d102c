Module StyleStore
    Friend Styles As TextRenderModule.TextStyle()
End Module
