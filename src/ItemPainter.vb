' Appends each action's glyph run to shared glyph arrays, fills the band between two rectangles
' with a column's axis color, and gathers the ids of kind-3 cells in a grid into slot entries. All
' of this state lives in ClipRegionHelpers. ApplyAction copies whatever TempGlyphCodes,
' TempGlyphPositions and GlyphCount hold once the mode-specific handler has run.
Option Strict Off
Option Explicit On

Module ItemPainter

    Sub ApplyAction(ByVal actionIndex As Integer)

        Dim mode As Integer
        Dim code As Integer = ClipRegionHelpers.ActionCodes(actionIndex)
        Dim i As Integer
        Dim pos As Integer
        Dim target As Integer = ClipRegionHelpers.ActionTargets(actionIndex)

        ' Only these five codes do anything. Any other code leaves the glyph state unchanged.
        Select Case code
            Case 23, 31, 32, 44, 45
                mode = FontCatalog.Entries(target).Mode
                If mode = 1 Then
                    PageCacheTools.ProcessPageLayout(code, target)
                End If
                If mode = 2 Then
                    ChartDataModule.RedrawCell(code, target)
                End If
                ' The run is appended even when the mode is neither 1 nor 2.
                ClipRegionHelpers.GlyphTotal += ClipRegionHelpers.GlyphCount
                TextLayout.EnsureCacheCapacity(2, ClipRegionHelpers.GlyphTotal)
                ' GlyphStart and GlyphEnd are a 1-based inclusive range. For example, GlyphTotal
                ' 10 and GlyphCount 4 give a new total of 14, start 11 and end 14.
                ClipRegionHelpers.GlyphStart(actionIndex) = ClipRegionHelpers.GlyphTotal - ClipRegionHelpers.GlyphCount + 1
                ClipRegionHelpers.GlyphEnd(actionIndex) = ClipRegionHelpers.GlyphTotal
                pos = ClipRegionHelpers.GlyphStart(actionIndex)
                For i = 1 To ClipRegionHelpers.GlyphCount
                    ClipRegionHelpers.GlyphCodes(pos) = ClipRegionHelpers.TempGlyphCodes(i)
                    ClipRegionHelpers.GlyphPositions(pos) = ClipRegionHelpers.TempGlyphPositions(i)
                    pos += 1
                Next
        End Select

    End Sub

    Sub DrawColoredRect(ByVal index As Integer, ByVal outerRect As Rectangle, ByVal innerRect As Rectangle)
        RectPainter.FillBetween(TableDefaults.Columns(index).AxisColor, outerRect, innerRect)
    End Sub

    Sub ResetSlots(ByVal gridIndex As Integer)

        Dim grid As LayoutModule.GridLayout
        Dim count As Integer
        Dim i As Integer

        ' HasSlots stays False when gridIndex is -1, the grid has no cells, or no cell is of kind
        ' 3.
        ClipRegionHelpers.HasSlots = False

        For i = 1 To 4
            ClipRegionHelpers.SlotCells(i) = -1
        Next

        If gridIndex <> -1 Then
            grid = GridStore.Grids(gridIndex)
            If grid.LastCell > 0 Then
                count = 0
                ' Matching cell ids are stored at slots 1, 2 and so on, in cell order from
                ' FirstCell to LastCell.
                For i = grid.FirstCell To grid.LastCell
                    If CellKinds.Kinds(i) = 3 Then
                        count += 1
                        ClipRegionHelpers.SlotCells(count) = RecordHeader.CellIds(i)
                        ClipRegionHelpers.HasSlots = True
                    End If
                Next
            End If
        End If

    End Sub

End Module
