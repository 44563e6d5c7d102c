Module OverlayState
    Friend Visible As Boolean
End Module
