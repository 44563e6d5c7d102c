Module PlayLog
    ''' <summary>
    ''' Starts the log of plays afresh: no play waits to be counted and every step's count is zero.
    ''' </summary>
    Friend Sub Reset()
        TrackData.CountPending = False
        If TrackData.PlayCounts IsNot Nothing Then Array.Clear(TrackData.PlayCounts, 0, TrackData.PlayCounts.Length)
    End Sub
End Module
