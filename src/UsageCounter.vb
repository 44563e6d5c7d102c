Module UsageCounter
    Friend Count As Integer
End Module
