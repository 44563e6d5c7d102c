Module GraphicDefaults
    Friend ErrorTemplate As String
    Friend SelectedForeColor As Color
End Module
