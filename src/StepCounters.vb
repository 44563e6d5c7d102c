Module StepCounters
    Friend StepCount As Integer
End Module
