Module GraphicsBuffer
    Friend Surface As Graphics
End Module
