Module RenderOptions
    Friend DrawFullArea As Boolean
End Module
