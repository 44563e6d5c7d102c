Module LoopState
    Friend IsDone As Boolean
End Module
