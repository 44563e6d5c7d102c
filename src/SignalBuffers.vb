Module SignalBuffers
    Friend SampleCount As Integer
    Friend TempX As Single()
End Module
