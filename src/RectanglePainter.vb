Module RectanglePainter
    Friend Sub FillRectangles(ByVal fillColor As Color, ByVal firstRectangle As Rectangle, ByVal secondRectangle As Rectangle)
        Using brush As New SolidBrush(fillColor)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, firstRectangle)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, secondRectangle)
        End Using
    End Sub
End Module
