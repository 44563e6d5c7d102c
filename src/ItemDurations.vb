Module ItemDurations
    Friend Durations(50) As Integer
End Module
