Module BufferCounter
    Friend Count As Integer
End Module
