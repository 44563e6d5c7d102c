Module AreaOrigin
    Friend StartX As Integer
End Module
