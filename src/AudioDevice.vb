Module AudioDevice
    ''' <summary>
    ''' Sends MCI_STOP (wait) to an open device. Integer.MinValue marks a slot with no device.
    ''' </summary>
    Friend Sub StopSlot(ByVal deviceId As Integer)
        If Not MediaState.MciEnabled OrElse deviceId = Integer.MinValue Then Exit Sub
        MciNative.mciSendCommandGeneric(deviceId, 2056, 2, SelectionBounds.GenericParams)
    End Sub
End Module
