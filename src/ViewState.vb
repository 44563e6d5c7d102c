Module ViewState
    Friend BaseZoom As Single
    Friend CurrentZoom As Single
    Friend IsFullScreen As Boolean
    Friend IsSuspended As Boolean
    Friend NeedsRedraw As Boolean

    ''' <summary>
    ''' Sets the view's modes at once: suspended, to be redrawn, full screen.
    ''' </summary>
    Friend Sub SetModes(ByVal suspended As Boolean, ByVal redraw As Boolean, ByVal fullScreen As Boolean)
        IsSuspended = suspended
        NeedsRedraw = redraw
        IsFullScreen = fullScreen
    End Sub
End Module
