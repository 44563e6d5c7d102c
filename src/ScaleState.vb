Module ScaleState
    Friend Factor As Single
End Module
