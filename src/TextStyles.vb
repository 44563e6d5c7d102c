Module TextStyles
    Friend ColorPalette As Boolean
    Friend CurrentWidth As Integer
    Friend PreviousHorizontalValue As Integer
    Friend SavedWidth As Integer
    Friend StyleNames(50) As String
End Module
