Module StartupState
    Friend IsFirstLoad As Boolean
    Friend Ready As Boolean
End Module
