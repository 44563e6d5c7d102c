Module PageLimits
    Friend MaxPosition As Integer
End Module
