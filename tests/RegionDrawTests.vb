Public Class RegionDrawTests
    ' Queued kind-43 and kind-44 entries link to the position of their parent in the
    ' selection list (structures through ListCache, units through FontCatalog).
    <Fact>
    Public Sub BuildLinkIndexesLinksQueuedEntriesToSelectedParents()
        ReDim ListCache.Items(1)
        ReDim FontCatalog.Items(2)
        ListCache.Items(1).ParentKind = 5 : ListCache.Items(1).ParentId = 9
        FontCatalog.Items(2).ParentKind = 3 : FontCatalog.Items(2).ParentId = 4
        ClipRegionHelpers.SelectedKinds = {0, 3, 5}
        ClipRegionHelpers.SelectedIds = {0, 4, 9}
        ClipRegionHelpers.SelectedCount = 2
        ClipRegionHelpers.QueuedKinds(1) = 43 : ClipRegionHelpers.QueuedIds(1) = 1
        ClipRegionHelpers.QueuedKinds(2) = 44 : ClipRegionHelpers.QueuedIds(2) = 2
        ClipRegionHelpers.QueuedCount = 2
        ClipRegionHelpers.TargetCount = 0
        ClipRegionHelpers.WaypointCount = 0
        ClipRegionHelpers.PendingKind = 0
        RegionPainter.BuildLinkIndexes()
        Assert.Equal(2, ClipRegionHelpers.QueuedLinks(1))
        Assert.Equal(1, ClipRegionHelpers.QueuedLinks(2))
    End Sub

    ' Curves: a symmetric arch of three points gives symmetric second derivatives that meet both end
    ' conditions (twice an end value plus its neighbour is 0) and the middle row: 2, -4, 2.
    <Fact>
    Public Sub SplineOfASymmetricArchIsSymmetric()
        Spline.Initialize()
        SplineData.PointCount = 3
        PathPoints.Xs(1) = 0 : PathPoints.Xs(2) = 1 : PathPoints.Xs(3) = 0
        VersionPaths2.PointYs(1) = 0 : VersionPaths2.PointYs(2) = 1 : VersionPaths2.PointYs(3) = 0
        RichTextDefaults.Parameters(1) = 0 : RichTextDefaults.Parameters(2) = 1 : RichTextDefaults.Parameters(3) = 2
        RegionPainter.ComputeSplineCoefficients()
        For Each values As Single() In {SplineKnotsX.Coefficients, ReportLayout.SplineCoefficientsY}
            Assert.Equal(2.0F, values(1), 4)
            Assert.Equal(-4.0F, values(2), 4)
            Assert.Equal(2.0F, values(3), 4)
        Next
    End Sub

    ' Glyph-outline text: a flipped cell mirrors its glyphs within the bounds of the
    ' glyphs it draws. In "iiiiXi" the X crosses the right edge and the pen moves past it, so the
    ' last i is not drawn either; the four drawn i's (5 wide) fill x 10 to 30 flipped as unflipped.
    <Fact>
    Public Sub FlippedCellTextStaysWhereItIsDrawn()
        Dim box As New ChartStyles.SeriesStyleArrays With {.ScalesX = {0, 0, 1, 1, 0}, .ScalesY = {0, 0, 0, 1, 1}}
        ReDim ListCache.Items(1)
        ListCache.Items(1).ActionText = "iiiiXi"
        ListCache.Items(1).FontIndex = 1 : ListCache.Items(1).FontName = "F"
        ListCache.Items(1).Height = 20 : ListCache.Items(1).Color = Color.Black.ToArgb()
        ReDim FontCatalog.Styles(1) : FontCatalog.Styles(1).ScaleMode = 2
        ReDim FontCatalog.Fonts(1)
        ClipRegionHelpers.DisplayScale = 1 : FontSettings.Spacing = 0
        PathSeparators.Codes = {0, AscW("i")} : GlyphFonts.FontIndexes = {0, 1} : GlyphFontNames.Names = {"", "F"}
        GlyphUnits.Values = {0, 20} : GlyphBaselines.Values = {0, 0} : GlyphWidths.Values = {0, 5}
        GlyphHeights.Values = {0, 10} : GlyphCellHeights.Values = {0, 10}
        GlyphHeights.Outlines = {box, box} : ClipRegionHelpers.DefaultOutline = box
        ClipRegionHelpers.ColumnPositions(0) = 10 - ClipRegionHelpers.BorderWidth
        ClipRegionHelpers.RowPositions(0) = 10 - ClipRegionHelpers.BorderWidth
        ReDim ClipRegionHelpers.CellBounds(9) : ClipRegionHelpers.CellBounds(1) = New Rectangle(0, 0, 30, 40)
        ReDim ClipRegionHelpers.RowFirstCell(9) : ReDim ClipRegionHelpers.RowLastCell(9) : ReDim ClipRegionHelpers.CellScale(9)
        ReDim ClipRegionHelpers.CellFirstColumn(9) : ReDim ClipRegionHelpers.CellLastColumn(9)
        ClipRegionHelpers.RowCount = 0 : ClipRegionHelpers.CellCount = 1
        ClipRegionHelpers.MarkerAngles = {0, 0} : ClipRegionHelpers.MarkerFlippedX = {False, True} : ClipRegionHelpers.MarkerFlippedY = {False, False}
        ClipRegionHelpers.ZoomX = 1 : ClipRegionHelpers.ZoomY = 1
        Using page As New Bitmap(60, 60)
            ClipRegionHelpers.Graphics2 = Graphics.FromImage(page)
            DisplayRoutines.DrawCellText(8, 1)
            ClipRegionHelpers.Graphics2.Dispose()
            Assert.Equal(Color.Black.ToArgb(), page.GetPixel(12, 15).ToArgb())
            Assert.Equal(0, page.GetPixel(32, 15).A)
        End Using
    End Sub

    Private Shared Sub SetSteps(ByVal blockType As Integer, ByVal kinds() As Integer, ByVal xs() As Single, ByVal ys() As Single)
        With ClipRegionHelpers.Sequence
            .BlockType = {0, blockType}
            .BlockStart = {0, 1}
            .BlockEnd = {0, kinds.Length - 1}
            .StepKind = kinds
            .StepFlags = New Integer(kinds.Length - 1) {}
            .StepX = xs
            .StepY = ys
        End With
    End Sub

    ' A split step ends a segment; each entry is its rounded length plus 1.
    <Fact>
    Public Sub BuildSegmentLengthsSplitsAtKindTwoSteps()
        SetSteps(1, {0, 0, 2, 0}, {0, 0, 3, 3}, {0, 0, 4, 10})
        RunLengthScaler.BuildSegmentLengths(1, 1, 0)
        Assert.Equal(6, SegmentTable.Lengths(1))
        Assert.Equal(7, SegmentTable.Lengths(2))
        Assert.Equal(1.0F, ClipRegionHelpers.ScaleFactor)
    End Sub

    ' A routine block ending in a kind-1 step adds the way back to its first step to the last
    ' segment; ending in a kind-2 step gives the return an entry of its own.
    <Fact>
    Public Sub BuildSegmentLengthsAddsTheRoutineReturn()
        SetSteps(2, {0, 0, 0, 1}, {0, 0, 3, 6}, {0, 0, 4, 8})
        RunLengthScaler.BuildSegmentLengths(1, 1, 0)
        Assert.Equal(21, SegmentTable.Lengths(1))
        SetSteps(2, {0, 0, 0, 2}, {0, 0, 3, 6}, {0, 0, 4, 8})
        RunLengthScaler.BuildSegmentLengths(1, 1, 0)
        Assert.Equal(11, SegmentTable.Lengths(1))
        Assert.Equal(11, SegmentTable.Lengths(2))
    End Sub

    ' Lengths totalling more than 80000 are scaled down to fit and the factor is recorded.
    <Fact>
    Public Sub BuildSegmentLengthsScalesLongProgramsTo80000()
        SetSteps(1, {0, 0, 2, 0}, {0, 0, 99999, 99999}, {0, 0, 0, 99999})
        RunLengthScaler.BuildSegmentLengths(1, 1, 0)
        Assert.True(SegmentTable.Lengths(1) + SegmentTable.Lengths(2) <= 80000)
        Assert.True(ClipRegionHelpers.ScaleFactor < 1.0F)
    End Sub

    ' Preview overlay: the frame is the box around the marker and the shadow, both
    ' placed and unplaced, one pixel wider and higher than their span.
    <Fact>
    Public Sub PreviewFrameEnclosesMarkerAndShadow()
        MarkerMetrics.Width = 10 : TimingSettings.MarkerHeight = 20
        PathSeparators.MarkerOffsetX = 5 : TimerState2.MarkerOffsetY = 6
        MarkerTransform.Angle = 0 : AudioFileFilters.ShadowAngle = 0 : Transform.Zoom = 1
        ItemSizing.ShadowWidth = 30 : MapDocumentSettings.ShadowHeight = 4
        ShadowOffset.X = 0 : PreviewSettings.ShadowOffsetY = 0
        DocumentState.Version = 7
        LayoutEngine.Recalculate()
        Assert.Equal(0, FrameOffset.X)
        Assert.Equal(0, FrameOffset.Y)
        Assert.Equal(32, FrameSize.Width)
        Assert.Equal(28, BufferConfig.WriteCursor)
        Assert.Equal(7, PreviewCache.RenderedVersion)
    End Sub
End Class
