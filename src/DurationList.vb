Module DurationList
    Friend Durations As Integer()
End Module
