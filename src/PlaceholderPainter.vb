Module PlaceholderPainter
    ''' <summary>
    ''' Stands in for a missing image: the bounds outlined and crossed from corner to corner.
    ''' </summary>
    Friend Sub Draw(ByVal bounds As Rectangle)
        If bounds.Width <= 1 OrElse bounds.Height <= 1 Then Exit Sub
        Using pen As New Pen(ThemeColors.TextColor)
            ClipRegionHelpers.Graphics2.DrawRectangle(pen, bounds.Left, bounds.Top, bounds.Width - 1, bounds.Height - 1)
            ClipRegionHelpers.Graphics2.DrawLine(pen, bounds.Left, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
            ClipRegionHelpers.Graphics2.DrawLine(pen, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Top)
        End Using
    End Sub
End Module
