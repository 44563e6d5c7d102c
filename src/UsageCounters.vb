Module UsageCounters
    Friend LinkBuilds As Integer
End Module
