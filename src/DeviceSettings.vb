Module DeviceSettings
    Friend ErrorCount As Integer
    Friend Flags As Short()
    Friend LastElapsed As Integer
End Module
