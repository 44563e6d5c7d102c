Module RangeLimits
    Friend LastRecord As Integer
End Module
