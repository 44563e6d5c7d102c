Module SlotStates
    Friend States(8) As Integer
End Module
