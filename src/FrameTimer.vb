Module FrameTimer
    ''' <summary>
    ''' The frame after frameIndex becomes the current one; finished once it reaches the combined
    ''' frame count (FrameTotals.CombinedCount).
    ''' </summary>
    Friend Sub Advance(ByVal frameIndex As Integer, ByRef finished As Boolean)
        TimingState.FrameIndex = frameIndex + 1
        finished = TimingState.FrameIndex >= FrameTotals.CombinedCount
    End Sub
End Module
