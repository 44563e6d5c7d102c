Module ColorPalette2
    Friend ActiveSlot As Integer
    Friend CurrentColor As Color
    Friend CurrentRow As Integer
    Friend GroupNames As String()
    Friend PaletteColors As ResourceModule.ColorPair
    Friend SelectedIndex As Integer
End Module
