Friend Module GeometryHelper
    Friend Sub ComputeOffsets(ByVal qualityIndex As Integer, ByRef visibleWidth As Integer, ByRef _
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

    Friend Sub TickAndNotify()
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

    Friend Sub BuildClipRegion(ByVal mouseX As Integer, ByVal pageIndex As Integer, ByRef clipRegion As Region)
        ' Builds a small rounded marker from three overlapping rectangles:
        Dim pntSource As New Rectangle(3, 1, 3, 7)
        Dim pntBorder As New Rectangle(2, 2, 5, 5)
        Dim pntTarget As New Rectangle(1, 3, 7, 3)


        ' Start with an empty region:
        clipRegion = New Region
        clipRegion.MakeEmpty()

        AddRegion(clipRegion, pntSource)
        AddRegion(clipRegion, pntBorder)
        AddRegion(clipRegion, pntTarget)

        ' Center the marker on the given point:
        clipRegion.Translate(mouseX - 3, pageIndex - _
                                3)
    End Sub

End Module
