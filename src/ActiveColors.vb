Module ActiveColors
    Friend ForeColor As Color
End Module
