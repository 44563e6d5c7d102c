Module InputState
    Friend RepaintRequested As Boolean
    Friend SoftHit As Boolean
End Module
