Module Spline
    ''' <summary>
    ''' Sizes the spline's points, parameters and work arrays (RegionPainter.ComputeSplineCoefficients)
    ''' for the largest point index; no points yet.
    ''' </summary>
    Friend Sub Initialize()
        Dim size As Integer = ClipRegionHelpers.MaxPointIndex
        ReDim PathPoints.Xs(size)
        ReDim VersionPaths2.PointYs(size)
        ReDim RichTextDefaults.Parameters(size)
        ReDim SplineKnotsX.Coefficients(size)
        ReDim SignalBuffers.TempX(size)
        ReDim ReportLayout.SplineCoefficientsY(size)
        ReDim SplineSlopesY.TempY(size)
        SplineData.PointCount = 0
    End Sub
End Module
