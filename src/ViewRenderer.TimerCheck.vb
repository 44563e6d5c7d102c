Partial Module ViewRenderer
    ''' <summary>
    ''' Whether the auto-advance period (TimerState.Deadline, in seconds of the day) is over; when it
    ''' is, the next period starts now.
    ''' </summary>
    Friend Sub CheckTimerElapsed(ByRef elapsed As Boolean)
        Dim now As Single = CSng(DateAndTime.Timer)
        elapsed = now >= TimerState.Deadline
        If elapsed Then
            TimerState.StartTime = now
            ChartDataModule.AdvanceTimer()
        End If
    End Sub
End Module
