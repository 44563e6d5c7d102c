Module OverlayOptions
    Friend ForceReset As Boolean
End Module
