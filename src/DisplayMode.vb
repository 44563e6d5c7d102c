Module DisplayMode
    Friend Current As Integer
    Friend Offset As Integer
End Module
