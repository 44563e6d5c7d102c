Module SelectedBackStyle
    Friend Value As Color
End Module
