Module SlotModes
    Friend Modes(8) As Integer
End Module
