Module Profiler
    ''' <summary>
    ''' Records amount for section in TimingState.Timings: kind 2 adds it to the section's total,
    ''' any other kind replaces the total. The last SampleCount amounts stay in TickValues.
    ''' </summary>
    Friend Sub Record(ByVal kind As Integer, ByVal amount As Integer, ByVal section As Integer)
        If TimingState.TickValues Is Nothing Then ReDim TimingState.TickValues(TimingState.SampleCount - 1)
        TimingState.TickValues(TimingState.TickIndex) = amount
        TimingState.TickIndex = (TimingState.TickIndex + 1) Mod TimingState.SampleCount
        If kind = 2 Then
            TimingState.Timings(section) += amount
        Else
            TimingState.Timings(section) = amount
        End If
    End Sub
End Module
