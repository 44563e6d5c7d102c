Module ArrowRightState
    Friend IsDown As Boolean
End Module
