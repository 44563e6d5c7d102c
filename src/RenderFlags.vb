Module RenderFlags
    Friend IsClipping As Boolean
    Friend NeedsRedraw As Boolean
    Friend Resizing As Boolean
End Module
