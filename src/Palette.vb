Module Palette
    ''' <summary>
    ''' Gives each of the PaletteSize palettes one colour per item (1 to ItemCount), starting from the
    ''' normal item colours and the line colour.
    ''' </summary>
    Friend Sub Initialize()
        Dim count As Integer = ClipRegionHelpers.ItemCount
        ReDim RichTextDefaults.Palettes(PaletteBuffers.PaletteSize - 1)
        For p As Integer = 0 To PaletteBuffers.PaletteSize - 1
            With RichTextDefaults.Palettes(p)
                .ForeColors = Enumerable.Repeat(NormalForeStyle.Value, count + 1).ToArray()
                .BackColors = Enumerable.Repeat(NormalBackStyle.Value, count + 1).ToArray()
                .LineColors = Enumerable.Repeat(LineStyle.Color, count + 1).ToArray()
            End With
        Next
    End Sub

    ''' <summary>
    ''' Makes the current palette (ClipRegionHelpers.PaletteIndex) the drawing colours of the items;
    ''' palettes made for fewer items than there are now are made again.
    ''' </summary>
    Friend Sub Load()
        If RichTextDefaults.Palettes Is Nothing OrElse UBound(RichTextDefaults.Palettes(0).BackColors) < ClipRegionHelpers.ItemCount Then Initialize()
        With RichTextDefaults.Palettes(ClipRegionHelpers.PaletteIndex)
            BackPalette.Colors = CType(.BackColors.Clone(), Color())
            ForePalette.Colors = CType(.ForeColors.Clone(), Color())
        End With
    End Sub
End Module
