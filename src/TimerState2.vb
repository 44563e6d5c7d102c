Module TimerState2
    Friend MarkerOffsetY As Integer
    Friend ShiftY As Integer
End Module
