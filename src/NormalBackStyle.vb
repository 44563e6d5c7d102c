Module NormalBackStyle
    Friend Value As Color
End Module
