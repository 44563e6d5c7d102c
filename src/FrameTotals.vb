Module FrameTotals
    Friend CombinedCount As Integer
    Friend Total As Integer
End Module
