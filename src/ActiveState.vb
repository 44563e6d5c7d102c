Module ActiveState
    Friend CurrentEntry As Integer
    Friend ForceRepaint As Boolean
End Module
