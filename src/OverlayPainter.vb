Module OverlayPainter
    ''' <summary>
    ''' Lays the selection tint over a drawn tile: the selected tile (ClipRegionHelpers.SelectedTile)
    ''' gets the selection colour at a quarter opacity inside clip.
    ''' </summary>
    Friend Sub DrawOverlay(ByVal tileIndex As Integer, ByVal clip As Region)
        If tileIndex <> ClipRegionHelpers.SelectedTile Then Exit Sub
        Using brush As New SolidBrush(Color.FromArgb(64, OleColors.Sel_Background))
            ClipRegionHelpers.Graphics2.FillRegion(brush, clip)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the grid lines (ClipRegionHelpers.ColumnPositions and RowPositions) over the painted
    ''' cells inside region, when the grid is shown.
    ''' </summary>
    Friend Sub DrawGridLines(ByVal region As Region)
        If Not ClipRegionHelpers.GridVisible Then Exit Sub
        Dim savedClip As Region = ClipRegionHelpers.Graphics2.Clip
        ClipRegionHelpers.Graphics2.SetClip(region, Drawing2D.CombineMode.Replace)
        Dim right As Integer = ClipRegionHelpers.ColumnPositions(ClipRegionHelpers.MaxColumns)
        Dim bottom As Integer = ClipRegionHelpers.RowPositions(ClipRegionHelpers.MaxRows)
        Using pen As New Pen(SystemColors.ControlDark)
            For i As Integer = 0 To ClipRegionHelpers.MaxColumns
                ClipRegionHelpers.Graphics2.DrawLine(pen, ClipRegionHelpers.ColumnPositions(i), 0, ClipRegionHelpers.ColumnPositions(i), bottom)
            Next
            For i As Integer = 0 To ClipRegionHelpers.MaxRows
                ClipRegionHelpers.Graphics2.DrawLine(pen, 0, ClipRegionHelpers.RowPositions(i), right, ClipRegionHelpers.RowPositions(i))
            Next
        End Using
        ClipRegionHelpers.Graphics2.Clip = savedClip
        savedClip.Dispose()
    End Sub
End Module
