Module MarkerRenderer
    ''' <summary>
    ''' The marker's drawing points (top-left, top-right, bottom-left) at its zoom, angle and offset,
    ''' as DrawImage takes them.
    ''' </summary>
    Friend Sub Rebuild()
        Dim corners(3) As Point
        CornerMath.ComputeCorners(FontStyleTable.MarkerImage, MarkerMetrics.Width, TimingSettings.MarkerHeight, Transform.Zoom, MarkerTransform.Angle, PathSeparators.MarkerOffsetX, TimerState2.MarkerOffsetY, corners)
        MarkerShape.Points = New Point() {corners(0), corners(1), corners(2)}
    End Sub
End Module
