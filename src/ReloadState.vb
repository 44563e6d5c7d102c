Module ReloadState
    Friend IsSkipped As Boolean
End Module
