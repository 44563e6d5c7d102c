Module ReadingStats
    Friend TotalSteps As Integer
End Module
