Module MediaTimes
    Friend Duration As Integer
End Module
