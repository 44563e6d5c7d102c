Module ItemCounter
    ''' <summary>
    ''' The items are stored from index 1 on; a cleared slot has an empty title
    ''' (MiscUtilities.ClearSlotRange). The count runs to the last slot in use.
    ''' </summary>
    Friend Sub GetItemCount(ByRef count As Integer)
        count = 0
        For index As Integer = 1 To ItemTexts.Titles.Length - 1
            If Not String.IsNullOrEmpty(ItemTexts.Titles(index)) Then count = index
        Next
    End Sub
End Module
