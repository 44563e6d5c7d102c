Module OverlaySettings
    Friend BackColor As Color
End Module
