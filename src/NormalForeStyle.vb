Module NormalForeStyle
    Friend Value As Color
End Module
