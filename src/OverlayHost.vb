Module OverlayHost
    Friend OverlayWindow As Form
End Module
