Module LayoutStats
    Friend LineCount As Integer
    Friend Passes As Integer
End Module
