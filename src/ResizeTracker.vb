Module ResizeTracker
    Friend ActiveDialog As Form
    Friend Delta As Single
    Friend MediaSlot As Integer
    Friend Ratio As Single
    Friend StatusParams As MCI_STATUS_PARMS
End Module
