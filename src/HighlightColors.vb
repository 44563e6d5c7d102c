Module HighlightColors
    Friend FirstPage As Color
End Module
