Module TextSource
    ''' <summary>
    ''' The text of item itemIndex (ClipRegionHelpers.ItemText); an item without text gives "".
    ''' </summary>
    Friend Sub GetItemText(ByVal itemIndex As Integer, ByRef text As String)
        text = ClipRegionHelpers.ItemText(itemIndex)
        If text Is Nothing Then text = ""
    End Sub
End Module
