Imports System.Drawing.Drawing2D

Module CornerMath
    ''' <summary>
    ''' Corners of a width x height layer scaled by zoom, turned by angle degrees about its top-left
    ''' corner and moved by the offset: 0 top-left, 1 top-right, 2 bottom-left, 3 bottom-right.
    ''' </summary>
    Friend Sub ComputeCorners(ByVal image As Image, ByVal width As Integer, ByVal height As Integer, ByVal zoom As Single, ByVal angle As Single, ByVal offsetX As Integer, ByVal offsetY As Integer, ByRef corners() As Point)
        Dim points() As PointF = {New PointF(0, 0), New PointF(width, 0), New PointF(0, height), New PointF(width, height)}
        Dim m As New Matrix()
        m.Translate(offsetX, offsetY)
        m.Rotate(angle)
        m.Scale(zoom, zoom)
        m.TransformPoints(points)
        m.Dispose()
        For i As Integer = 0 To 3
            corners(i) = Point.Round(points(i))
        Next
    End Sub
End Module
