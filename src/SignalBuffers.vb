Module SignalBuffers
    Friend DeviceId As Integer
    Friend TempX As Single()
End Module
