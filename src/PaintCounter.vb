Module PaintCounter
    Friend Count As Integer
End Module
