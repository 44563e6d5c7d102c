Module LineStarts
    Friend Values As Integer()
End Module
