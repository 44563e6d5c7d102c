Module BufferSettings
    Friend BufferSize As Integer
End Module
