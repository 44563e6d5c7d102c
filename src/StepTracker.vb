Module StepTracker
    Friend StepValue As Single
End Module
