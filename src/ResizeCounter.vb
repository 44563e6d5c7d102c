Module ResizeCounter
    Friend Count As Integer
End Module
