Module ColorPalette
    Friend Swatches As Color()
End Module
