Module HighlightState
    Friend Area As Rectangle
    Friend IsActive As Boolean
End Module
