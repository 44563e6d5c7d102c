Module DisabledPalette
    Friend ForeColor As Color
    Friend BackColor As Color
    Friend Shadow As Color
End Module
