Module OutlineStyle
    ''' <summary>
    ''' The pen an outline's edge is drawn with (CellDrawing.DrawOutline): dash style as
    ''' Drawing2D.DashStyle (0 solid), ARGB colour and width.
    ''' </summary>
    Friend EdgePen As Pen

    Friend Sub SetStyle(ByVal dashStyle As Integer, ByVal argb As Integer, ByVal width As Integer)
        If EdgePen IsNot Nothing Then EdgePen.Dispose()
        EdgePen = New Pen(Color.FromArgb(argb), width)
        EdgePen.DashStyle = CType(dashStyle, Drawing2D.DashStyle)
    End Sub
End Module
