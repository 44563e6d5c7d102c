Module LayoutMetrics
    Friend Factor As Single
End Module
