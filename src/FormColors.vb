Module FormColors
    Friend Background As Color
End Module
