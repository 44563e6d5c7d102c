Public Class G5RegionDrawTests
    ' Job 6: queued kind-43 and kind-44 entries link to the position of their parent in the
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

    ' Job 11: a split step ends a segment; each entry is its rounded length plus 1.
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

    ' Job 11 (preview overlay): the frame is the box around the marker and the shadow, both
    ' placed and unplaced, one pixel wider and higher than their span.
    <Fact>
    Public Sub PreviewFrameEnclosesMarkerAndShadow()
        MarkerMetrics.Width = 10 : TimingSettings.MarkerHeight = 20
        PathSeparators.MarkerOffsetX = 5 : TimerState2.MarkerOffsetY = 6
        MarkerTransform.Angle = 0 : AudioFileFilters.ShadowAngle = 0 : Transform.Zoom = 1
        ItemSizing.ShadowWidth = 30 : MapDocumentSettings.LoadedCount = 4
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
