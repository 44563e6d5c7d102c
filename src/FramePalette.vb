Module FramePalette
    Friend DarkShadow As Color
End Module
