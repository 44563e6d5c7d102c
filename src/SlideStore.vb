Module SlideStore
    Friend Records As TextRenderModule.CursorState()
End Module
