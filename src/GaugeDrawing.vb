Module GaugeDrawing
    ''' <summary>
    ''' Draws the volume gauge of a kind 4 cell: a framed bar across the middle of bounds, filled
    ''' in proportion to AppOptions.Volume out of MaxPercent.
    ''' </summary>
    Friend Sub DrawGauge(ByVal cellId As Integer, ByVal bounds As Rectangle)
        Dim bar As New Rectangle(bounds.Left + bounds.Width \ 10, bounds.Top + bounds.Height \ 3, bounds.Width * 8 \ 10, bounds.Height \ 3)
        Dim level As Integer = Math.Max(0, Math.Min(AppOptions.Volume, ClipRegionHelpers.MaxPercent))
        Using brush As New SolidBrush(ThemeColors.TextColor)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, bar.Left, bar.Top, bar.Width * level \ ClipRegionHelpers.MaxPercent, bar.Height)
        End Using
        Using pen As New Pen(ThemeColors.TextColor)
            ClipRegionHelpers.Graphics2.DrawRectangle(pen, bar)
        End Using
    End Sub
End Module
