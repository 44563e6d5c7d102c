Module Overlay
    Friend Canvas As Graphics
End Module
