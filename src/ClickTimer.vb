Module ClickTimer
    Friend LastTicks As Long
End Module
