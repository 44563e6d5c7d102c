Module TickState
    Friend Ticks As Single
    Friend Value As Integer
End Module
