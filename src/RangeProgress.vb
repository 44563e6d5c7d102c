Module RangeProgress
    Friend NextRecord As Integer
End Module
