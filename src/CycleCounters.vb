Module CycleCounters
    Friend Steps As Integer
End Module
