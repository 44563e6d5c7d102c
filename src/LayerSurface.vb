''' <summary>
''' The four drawing layers, bottom to top, and the overlay (layer codes 1 to 5).
''' </summary>
Friend Class LayerSurface
    Friend ReadOnly BackLayer As New ShapeLayer(1)
    Friend ReadOnly MiddleLayer As New ShapeLayer(2)
    Friend ReadOnly FrontLayer As New ShapeLayer(3)
    Friend ReadOnly TextLayer As New ShapeLayer(4)
    Friend ReadOnly OverlayLayer As New ShapeLayer(5)
End Class
