Module ClockState
    Friend StartTicks As Long
End Module
