Module ItemCounter
    ''' <summary>
    ''' The items are stored from index 1 on; the first empty title ends the list.
    ''' </summary>
    Friend Sub GetItemCount(ByRef count As Integer)
        count = 0
        Do While count < ItemTexts.Titles.Length - 1 AndAlso Not String.IsNullOrEmpty(ItemTexts.Titles(count + 1))
            count += 1
        Loop
    End Sub
End Module
