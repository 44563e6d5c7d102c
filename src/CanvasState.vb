Module CanvasState
    Friend Canvas As Graphics
    Friend CanvasGraphics As Graphics
    Friend Surface As Graphics
End Module
