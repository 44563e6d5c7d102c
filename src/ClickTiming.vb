Module ClickTiming
    Friend LastClickTicks As Long
End Module
