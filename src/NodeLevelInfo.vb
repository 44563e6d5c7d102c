Module NodeLevelInfo
    Friend Level As Integer
End Module
