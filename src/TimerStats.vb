Module TimerStats
    Friend Ticks As Single
End Module
