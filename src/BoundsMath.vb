Module BoundsMath
    ''' <summary>
    ''' Gives the box in left-top-right-bottom order, the form ScoreUpdater.RotatePoints takes to
    ''' turn and mirror points about the box centre.
    ''' </summary>
    Friend Sub NormalizeBox(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByRef left As Single, ByRef top As Single, ByRef right As Single, ByRef bottom As Single)
        left = Math.Min(x1, x2)
        right = Math.Max(x1, x2)
        top = Math.Min(y1, y2)
        bottom = Math.Max(y1, y2)
    End Sub
End Module
