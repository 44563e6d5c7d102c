Module TooltipState
    Friend IsShown As Boolean
End Module
