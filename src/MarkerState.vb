Module MarkerState
    Friend HasMarkers As Boolean
    Friend Index As Integer
End Module
