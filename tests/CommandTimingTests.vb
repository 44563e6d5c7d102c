Imports Xunit

Public Class CommandTimingTests
    ' Commands 13, 14 and 15 open their window (restored if minimised); any other pending
    ' command opens none.
    <Fact>
    Public Sub OnlyCommandsThirteenToFifteenOpenTheirWindow()
        Using settings As New Form(), export As New Form()
            settings.WindowState = FormWindowState.Minimized
            TimingState.SettingsForm = settings
            ExportState.ExportForm = export
            CommandState.PendingCommand = 12
            CommandTiming.DispatchCommand()
            Assert.False(settings.Visible Or export.Visible)
            CommandState.PendingCommand = 14
            CommandTiming.DispatchCommand()
            Assert.True(settings.Visible)
            Assert.Equal(FormWindowState.Normal, settings.WindowState)
            Assert.False(export.Visible)
        End Using
    End Sub

    ' The ticks since ClockState.StartTicks (five minutes ago) are added to the running
    ' total, the written bytes are counted for the section, and archiving is switched off.
    <Fact>
    Public Sub ElapsedTicksAddToTheTotalAndArchivingStops()
        Dim fiveMinutes As Long = 300 * Diagnostics.Stopwatch.Frequency
        HighResTimer.QueryCounter(ClockState.StartTicks)
        ClockState.StartTicks -= fiveMinutes
        ArchiveSettings.IsArchiveEnabled = True
        ImageFormatSettings.BytesWritten = 40
        TimingState.Timings(3) = 2
        Dim total As Long = 1000
        CommandTiming.AccumulateElapsed(3, total)
        Assert.True(total >= 1000 + fiveMinutes)
        Assert.Equal(42, TimingState.Timings(3))
        Assert.False(ArchiveSettings.IsArchiveEnabled)
    End Sub
End Class
