Module PageBackground
    Friend NormalColor As Color
End Module
