Module DialogState
    Friend IsShowing As Boolean
End Module
