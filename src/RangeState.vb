Module RangeState
    Friend RangeEnabled As Boolean
End Module
