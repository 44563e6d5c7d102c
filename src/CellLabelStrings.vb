Module CellLabelStrings
    Friend Bounds As Rectangle
    Friend SingleItemSlots As String
End Module
