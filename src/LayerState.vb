Module LayerState
    Friend Visible As Boolean
End Module
