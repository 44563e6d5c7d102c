Module SegmentMeter
    ''' <summary>
    ''' Path length from step firstStep to step lastStep: the sum of the straight distances between
    ''' neighbouring steps. Equal steps give 0.
    ''' </summary>
    Friend Sub MeasureSegment(ByVal firstStep As Integer, ByVal lastStep As Integer, ByRef length As Single)
        Dim i As Integer
        Dim dx, dy As Single
        length = 0
        For i = firstStep + 1 To lastStep
            dx = ClipRegionHelpers.Sequence.StepX(i) - ClipRegionHelpers.Sequence.StepX(i - 1)
            dy = ClipRegionHelpers.Sequence.StepY(i) - ClipRegionHelpers.Sequence.StepY(i - 1)
            length += CSng(Math.Sqrt(dx * dx + dy * dy))
        Next i
    End Sub
End Module
