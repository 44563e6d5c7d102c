Module ScrollTotals
    Friend Sum As Integer
End Module
