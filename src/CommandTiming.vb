' Adds the counter ticks elapsed since a shared start value to a caller's running total and then
' clears the archive flag; separately, opens one of three windows chosen by the pending command
' number.
Option Strict Off
Option Explicit On
Module CommandTiming

    Friend Sub AccumulateElapsed(ByVal section As Integer, ByRef totalTicks As Long)
        Profiler.Record(2, ImageFormatSettings.BytesWritten, section)
        Dim elapsed, currentTicks As Long
        HighResTimer.QueryCounter(currentTicks)
        elapsed = currentTicks - ClockState.StartTicks
        totalTicks = totalTicks + elapsed
        ArchiveSettings.IsArchiveEnabled = False
    End Sub

    Friend Sub DispatchCommand()
        Dim command As Integer = CommandState.PendingCommand
        ' Commands 13, 14 and 15 each open one window, and any other number opens nothing.
        If command = 13 Then
            SearchHelpers.OpenWindow(ExportState.ExportForm)
        End If
        If command = 14 Then
            SearchHelpers.OpenWindow(TimingState.SettingsForm)
        End If
        If command = 15 Then
            SearchHelpers.OpenWindow(ShapeLibraryPaths.LibraryForm)
        End If
    End Sub
End Module
