Module ThemeColors
    Friend Background As Color
    Friend FormBack As Color
    Friend TextColor As Color
    Friend PaletteIndices(3) As Integer
End Module
