Module DockState
    Friend Docked As Boolean
End Module
