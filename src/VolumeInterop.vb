Module VolumeInterop
    Friend DeviceLabel As String
    Friend Extensions As String()
    Friend SampleCount As Integer
End Module
