Module MarkerMetrics
    Friend Width As Integer
End Module
