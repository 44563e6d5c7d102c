Module PointerState
    Friend IsTracking As Boolean
End Module
