Module StepCounter
    Friend Count As Integer
End Module
