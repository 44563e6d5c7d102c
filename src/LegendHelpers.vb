Module LegendHelpers
    ''' <summary>
    ''' Empties the legend: no entries, none selected, and every item slot (0 to 40) hidden with
    ''' empty bounds.
    ''' </summary>
    Friend Sub Reset()
        ClipRegionHelpers.LegendCount = 0
        ClipRegionHelpers.LegendSelected = -1
        ClipRegionHelpers.LegendTexts = Nothing
        ClipRegionHelpers.LegendValues = Nothing
        For i As Integer = 0 To 40
            ClipRegionHelpers.LegendItemBounds(i) = Rectangle.Empty
            ClipRegionHelpers.LegendSwatchBounds(i) = Rectangle.Empty
            ClipRegionHelpers.LegendItemIds(i) = 0
            ClipRegionHelpers.LegendItemVisible(i) = False
        Next
    End Sub
End Module
