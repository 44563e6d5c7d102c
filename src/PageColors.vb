Module PageColors
    Friend Background As Color
End Module
