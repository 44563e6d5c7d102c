Module FrameStats
    Friend Frames As Integer

    ''' <summary>
    ''' Counts one more frame drawn.
    ''' </summary>
    Friend Sub Accumulate()
        Frames += 1
    End Sub
End Module
