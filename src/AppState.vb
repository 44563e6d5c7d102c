Module AppState
    Friend AbortRequested As Boolean
    Friend IsExiting As Boolean
    Friend Mode As Integer
End Module
