''' <summary>
''' A control that is dispatched, painted and routed by its name.
''' </summary>
Friend Class ItemControl
    Inherits System.Windows.Forms.Control
End Class
