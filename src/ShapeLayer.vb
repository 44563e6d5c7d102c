''' <summary>
''' One drawing layer's shapes (ClipRegionHelpers.ShapeLayers gives each shape's layer): painting
''' them on the item controls named for them, and the mouse on those controls.
''' </summary>
Friend Class ShapeLayer
    Friend ReadOnly Layer As Integer

    Friend Sub New(ByVal layer As Integer)
        Me.Layer = layer
    End Sub

    ''' <summary>
    ''' Fills shape index's area (ClipRegionHelpers.ShapeFills) in its colour, when it lies on this layer.
    ''' </summary>
    Friend Sub DrawShape(ByVal index As Integer, ByVal g As Graphics)
        FillOnLayer(index, g, ClipRegionHelpers.ShapeFills)
    End Sub

    ''' <summary>
    ''' Fills shape index's outline (ClipRegionHelpers.ShapeOutlines) in its colour, when it lies on this layer.
    ''' </summary>
    Friend Sub DrawOutline(ByVal index As Integer, ByVal g As Graphics)
        FillOnLayer(index, g, ClipRegionHelpers.ShapeOutlines)
    End Sub

    Private Sub FillOnLayer(ByVal index As Integer, ByVal g As Graphics, ByVal areas() As Region)
        If ClipRegionHelpers.ShapeLayers(index) <> Layer Then Exit Sub
        Using brush As New SolidBrush(Color.FromArgb(ClipRegionHelpers.ShapeColors(index)))
            g.FillRegion(brush, areas(index))
        End Using
    End Sub

    ''' <summary>
    ''' Pressing a shape's control selects the shape and starts a drag at x.
    ''' </summary>
    Friend Sub HandleMouseDown(ByVal index As Integer, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        ClipRegionHelpers.SelectedShape = index
        DragState.IsDragging = True
        DragOrigin.X = x
    End Sub

    ''' <summary>
    ''' Releasing the mouse ends the drag.
    ''' </summary>
    Friend Sub HandleMouseUp(ByVal index As Integer, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        DragState.IsDragging = False
    End Sub

    ''' <summary>
    ''' Selecting a shape's control by its name selects the shape, without starting a drag.
    ''' </summary>
    Friend Sub SelectItem(ByVal index As Integer)
        ClipRegionHelpers.SelectedShape = index
    End Sub

    ''' <summary>
    ''' Releasing it ends any drag, as the mouse-up does.
    ''' </summary>
    Friend Sub ReleaseItem(ByVal index As Integer)
        DragState.IsDragging = False
    End Sub
End Class
