Module LineEnds
    Friend Values As Integer()
End Module
