Module LayerMode
    Friend IsActive As Boolean
End Module
