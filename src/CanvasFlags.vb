Module CanvasFlags
    Friend NeedsRepaint As Boolean
End Module
