Module Themes
    ''' <summary>
    ''' The theme colours start as the dark background with light text.
    ''' </summary>
    Friend Sub Initialize()
        ThemeColors.Background = ThemeSettings.DarkColor
        ThemeColors.FormBack = ThemeSettings.DarkColor
        ThemeColors.TextColor = ThemeSettings.LightColor
    End Sub
End Module
