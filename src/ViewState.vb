Module ViewState
    Friend BaseZoom As Single
    Friend CurrentZoom As Single
    Friend IsFullScreen As Boolean
    Friend IsSuspended As Boolean
    Friend NeedsRedraw As Boolean
End Module
