Module ExitState
    Friend IsClosing As Boolean
End Module
