Module TimerScheduler
    ''' <summary>
    ''' Does the work of timer timerId of group kind at once, as its tick would; group 1, timer 1 is
    ''' the active-form check (TimerState.CheckTimer). handled tells whether that timer exists.
    ''' </summary>
    Friend Sub RunTimer(ByVal kind As Integer, ByVal timerId As Integer, ByRef handled As Boolean)
        handled = kind = 1 AndAlso timerId = 1 AndAlso TimerState.CheckTimer IsNot Nothing
        If handled Then FormUtilities.OnTickCheckActive(TimerState.CheckTimer, EventArgs.Empty)
    End Sub
End Module
