Module SpeedState
    Friend Index As Integer
End Module
