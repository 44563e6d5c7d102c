Module DeviceSlots
    Friend DeviceIds(5) As Integer
End Module
