Module CellPainter
    ''' <summary>
    ''' Fills an item's caption strip with color.
    ''' </summary>
    Friend Sub FillCaption(ByVal color As Color, ByVal bounds As Rectangle)
        Using brush As New SolidBrush(color)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, bounds)
        End Using
    End Sub
End Module
