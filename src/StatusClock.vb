Module StatusClock
    Friend LastTicks As Long
End Module
