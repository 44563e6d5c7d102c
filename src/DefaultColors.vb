Module DefaultColors
    Friend Fill As Color
End Module
