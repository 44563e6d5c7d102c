Module CountStrings
    Friend SeveralItemsSlots As String
End Module
