Module ButtonColors
    Friend CancelBackColor As Color
    Friend NextButtonColor As Color
End Module
