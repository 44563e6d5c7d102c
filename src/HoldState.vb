Module HoldState
    Friend IsHolding As Boolean
End Module
