Module TransformHelpers
    ''' <summary>
    ''' The transform for one picture of the transition: zoomed by scale and turned by angle
    ''' (degrees) about the centre of its width × height area, then moved by the shifts. The
    ''' matrix it replaces is disposed.
    ''' </summary>
    Friend Sub BuildTransform(ByVal picture As Image, ByVal width As Integer, ByVal height As Integer, ByVal scale As Single, ByVal angle As Single, ByVal shiftX As Integer, ByVal shiftY As Integer, ByRef matrix As Drawing2D.Matrix)
        Dim centerX As Single = width / 2.0F
        Dim centerY As Single = height / 2.0F
        If matrix IsNot Nothing Then matrix.Dispose()
        matrix = New Drawing2D.Matrix()
        matrix.Translate(shiftX, shiftY)
        matrix.RotateAt(angle, New PointF(centerX, centerY))
        matrix.Translate(centerX, centerY)
        matrix.Scale(scale, scale)
        matrix.Translate(-centerX, -centerY)
    End Sub
End Module
