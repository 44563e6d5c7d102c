Module Animation
    ''' <summary>
    ''' Moves the animation on by frames frames, starting again at frame 0 after the last one,
    ''' and repaints the main window.
    ''' </summary>
    Friend Sub Advance(ByVal frames As Integer)
        Dim finished As Boolean
        For i As Integer = 1 To frames
            FrameTimer.Advance(TimingState.FrameIndex, finished)
            If finished Then TimingState.FrameIndex = 0
        Next
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.Invalidate()
    End Sub
End Module
