' Stand-in for the kernel32 high-resolution performance counter: the real counter, read through
' Stopwatch (ticks of Stopwatch.Frequency per second).
Partial Friend Module HighResTimer
    Friend Function QueryCounter(ByRef counter As Long) As Integer
        counter = Stopwatch.GetTimestamp()
        Return 1
    End Function
End Module
