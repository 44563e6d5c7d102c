Module CoverState
    Friend IsShown As Boolean
End Module
