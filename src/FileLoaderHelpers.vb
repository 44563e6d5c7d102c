' Feeds a whole file to the audio export routine with error cleanup, grows integer arrays in
' place, and starts one shared polling timer on first use. Three of the routines also bump a
' shared counter before doing their work.
Imports System.IO

Module FileLoaderHelpers

    Friend Sub ResizeArray(ByRef values() As Integer, ByVal upperBound As Integer)
        DepthCounter.Depth += 1

        SecureStreamState.ProgressRatio += 1


        ' Preserve keeps existing elements up to the new bound and a smaller bound drops the tail.
        ' An upperBound of 4 leaves five elements, indexes 0 to 4.
        ReDim Preserve values(upperBound)

    End Sub


    Friend Sub EncodeFileToSpeex(ByVal fileName As String, ByRef success As Boolean, ByRef outputPath As String)

        WindowState2.LoadCount += 1

        ' Any error goes to ReadFailed, which logs it. It then resumes at CloseAfterError to close
        ' the streams and reports success False with an empty path.
        On Error GoTo ReadFailed

        Dim stream As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim reader As New BinaryReader(stream)
        ' The whole file length is passed as the byte count, and CInt overflows above
        ' Integer.MaxValue, which sends that case down the ReadFailed path. Results come back only
        ' through success and outputPath.
        Call AudioUtilities.ExportAudio(stream, reader, False, False, 0, CInt(stream.Length), 0, 0, 0, 0, 0, 0, 2, success, outputPath)

        reader.Close()
        stream.Close()

        Exit Sub

LoadFailed:
        success = False
        outputPath = ""
        Exit Sub

CloseAfterError:
        On Error Resume Next
        Call ConfigurationHelper.CloseStreams(stream, reader)
        GoTo LoadFailed

ReadFailed:
        ErrorLog.Record()
        Resume CloseAfterError
    End Sub


    Friend Sub ShowMainForm()
        TimingState.MainWindow.ShowWindow(True)
    End Sub

    Friend Sub StopPlayback()
        TimingState.MainWindow.MediaPlayer.Ctlcontrols.stop()
    End Sub

    Friend Sub StartTimer()
        PrintLayout.CopyCount += 1

        ' The timer is created once, so the Tick handler is never attached twice, and it fires
        ' every 100 milliseconds. Later calls only bump the counter.
        If TimerState.CheckTimer Is Nothing Then
            TimerState.CheckTimer = New Timer
            AddHandler TimerState.CheckTimer.Tick, AddressOf FormUtilities.OnTickCheckActive
            TimerState.CheckTimer.Interval = 100
            TimerState.CheckTimer.Enabled = True

            ProjectInfo.ToolBarHost.ShowStatus(1)
        End If
    End Sub

End Module
