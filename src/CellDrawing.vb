Module CellDrawing
    ''' <summary>
    ''' Draws the prepared outline (OutlineFill.FigurePath) on the page graphics: filled in the colour of
    ''' list item cellIndex, and its edge with OutlineStyle's pen.
    ''' </summary>
    Friend Sub DrawOutline(ByVal drawEdge As Boolean, ByVal fill As Boolean, ByVal cellIndex As Integer)
        If fill Then
            Using brush As New SolidBrush(Color.FromArgb(ListCache.Items(cellIndex).Color))
                ClipRegionHelpers.Graphics2.FillPath(brush, OutlineFill.FigurePath)
            End Using
        End If
        If drawEdge Then ClipRegionHelpers.Graphics2.DrawPath(OutlineStyle.EdgePen, OutlineFill.FigurePath)
    End Sub
End Module
