Module MenuState
    Friend IsOpen As Boolean
End Module
