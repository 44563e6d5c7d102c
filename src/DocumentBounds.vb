Module DocumentBounds
    Friend MaxPosition As Integer
End Module
