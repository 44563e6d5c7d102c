Module CellOverlay
    ''' <summary>
    ''' The active cell (kind 4) is tinted with the selection colour inside the current clip, as
    ''' OverlayPainter tints the selected tile.
    ''' </summary>
    Friend Sub DrawOverlay(ByVal cell As Integer)
        If ClipRegionHelpers.ActiveObjectKind <> 4 OrElse ClipRegionHelpers.ActiveObjectIndex <> cell Then Exit Sub
        Using brush As New SolidBrush(Color.FromArgb(64, OleColors.Sel_Background)), clip As Region = ClipRegionHelpers.Graphics2.Clip
            ClipRegionHelpers.Graphics2.FillRegion(brush, clip)
        End Using
    End Sub
End Module
