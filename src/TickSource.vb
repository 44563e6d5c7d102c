Module TickSource
    ''' <summary>
    ''' The high-resolution counter in milliseconds.
    ''' </summary>
    Friend Sub ReadTicks(ByRef ticks As Long)
        Dim counter As Long
        HighResTimer.QueryCounter(counter)
        ticks = CLng(counter / (Stopwatch.Frequency / 1000.0))
    End Sub
End Module
