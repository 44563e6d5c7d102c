Module Canvas
    Friend Surface As Graphics
End Module
