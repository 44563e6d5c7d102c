Module BufferSizes
    Friend ReadBufferSize As Integer
    Friend WriteBufferSize As Integer
End Module
