Module LoadState
    Friend IsWaiting As Boolean
End Module
