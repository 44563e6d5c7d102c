Module DrawingSurface
    Friend Canvas As Graphics
End Module
