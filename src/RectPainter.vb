Module RectPainter
    ''' <summary>
    ''' Fills the part of outerRect that lies outside innerRect.
    ''' </summary>
    Friend Sub FillBetween(ByVal color As Color, ByVal outerRect As Rectangle, ByVal innerRect As Rectangle)
        Using band As New Region(outerRect), brush As New SolidBrush(color)
            band.Exclude(innerRect)
            ClipRegionHelpers.Graphics2.FillRegion(brush, band)
        End Using
    End Sub
End Module
