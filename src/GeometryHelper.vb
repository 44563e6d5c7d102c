Friend Module GeometryHelper
    Friend Sub ComputeVisibleSize(ByVal qualityIndex As Integer, ByRef visibleWidth As Integer, ByRef _
                               visibleHeight As Integer)

        Dim intY, intX, intMargin As Integer
        With FontCatalog.Qualities(qualityIndex)
            intX = .HorizontalIndex
            intY = .VerticalIndex
        End With
        intMargin = CInt(Fix(16.0F / ClipRegionHelpers.ScaleRate))
        If intMargin < 3 Then
            intMargin = 3
        End If
        visibleWidth = ClipRegionHelpers.VisiblePixelsX(intX) + intMargin
        visibleHeight = ClipRegionHelpers.VisiblePixelsY(intY) + intMargin
    End Sub

    Friend Sub ReportHalfProgress()
        CellRenderer.ReportProgress(50)
    End Sub

    Friend Sub ResetStateCounter(ByVal values As Integer(), _
ByVal weights As Single(), ByRef result As String)


    End Sub

    Friend Function ComputeLogScaledValue(ByVal baseValue As Integer, ByVal targetValue As Integer, ByVal scale As Single) As Integer

        Dim sngOctaves As Single = CSng(Math.Log(targetValue / baseValue) / Math.Log(2.0))
        Return CInt(baseValue * Math.Pow(2.0, sngOctaves * scale))
    End Function

    Friend Sub AddRegion(ByRef region As Region, ByVal rect As Rectangle)
        region.Union(rect)
    End Sub

    Friend Sub BuildMarkerRegion(ByVal x As Integer, ByVal y As Integer, ByRef clipRegion As Region)
        ' Builds a small rounded marker from three overlapping rectangles:
        Dim rctTall As New Rectangle(3, 1, 3, 7)
        Dim rctSquare As New Rectangle(2, 2, 5, 5)
        Dim rctWide As New Rectangle(1, 3, 7, 3)


        ' Start with an empty region:
        clipRegion = New Region
        clipRegion.MakeEmpty()

        AddRegion(clipRegion, rctTall)
        AddRegion(clipRegion, rctSquare)
        AddRegion(clipRegion, rctWide)

        ' Center the marker on the given point:
        clipRegion.Translate(x - 3, y - _
                                3)
    End Sub

End Module
