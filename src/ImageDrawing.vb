Module ImageDrawing
    ''' <summary>
    ''' Draws the picture of the player slot showing cellId (ClipRegionHelpers.SlotCells, slots 1
    ''' to 4) fitted into bounds. A cell no slot shows, or a slot without a picture, draws nothing.
    ''' </summary>
    Friend Sub DrawImage(ByVal cellId As Integer, ByVal bounds As Rectangle)
        For slot As Integer = 1 To 4
            If ClipRegionHelpers.SlotCells(slot) = cellId AndAlso ClipRegionHelpers.SlotImages(slot) IsNot Nothing Then
                ImageHelper.DrawImageFitted(bounds, ClipRegionHelpers.SlotImages(slot))
                Exit Sub
            End If
        Next
    End Sub
End Module
