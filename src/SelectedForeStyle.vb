Module SelectedForeStyle
    Friend Value As Color
End Module
