Module LineLengths
    Friend Values As Integer()
End Module
