Module UpdateState
    Friend IsLocked As Boolean
    Friend IsPending As Boolean
    Friend IsSuspended As Boolean
End Module
