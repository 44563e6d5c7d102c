''' <summary>
''' The mouse handlers of the layers' item controls: groups 1 to 4 are the drawing layers, 5 the
''' overlay.
''' </summary>
Friend Class LayerGroups
    Friend ReadOnly Group1 As ShapeLayer
    Friend ReadOnly Group2 As ShapeLayer
    Friend ReadOnly Group3 As ShapeLayer
    Friend ReadOnly Group4 As ShapeLayer
    Friend ReadOnly Group5 As ShapeLayer

    Friend Sub New(ByVal surface As LayerSurface)
        Group1 = surface.BackLayer
        Group2 = surface.MiddleLayer
        Group3 = surface.FrontLayer
        Group4 = surface.TextLayer
        Group5 = surface.OverlayLayer
    End Sub
End Class
