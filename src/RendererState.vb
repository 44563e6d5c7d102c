Module RendererState
    Friend IsReady As Boolean
End Module
