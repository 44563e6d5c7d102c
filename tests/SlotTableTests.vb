Public Class SlotTableTests
    <Fact>
    Public Sub ClearSlotsMarksAllFortyOneSlotsEmpty()
        For i As Integer = 0 To 40
            ClipRegionHelpers.SlotValues(i) = i + 7
        Next
        SlotTable.ClearSlots()
        Assert.All(ClipRegionHelpers.SlotValues, Sub(v) Assert.Equal(-1, v))
        Assert.Equal(41, ClipRegionHelpers.SlotValues.Length)
    End Sub
End Class
