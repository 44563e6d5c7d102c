Module HoverState
    Friend Suppressed As Boolean
End Module
