Module TransformState
    Friend FirstMatrix As Drawing2D.Matrix
End Module
