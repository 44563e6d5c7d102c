Public Class MeterPanelTests
    Private Shared Function Press(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    <Fact>
    Public Sub DraggingTheLevelSliderMovesTheKnobAndSetsTheLevel()
        Using meter As New MeterPanel(22, New Rectangle(0, 0, 200, 40))
            meter.UpdateTrackBounds()
            meter.HandleMouseDown(meter.Track, Press(110, 22))
            ' Track 10..189 maps to 0..100, so x 110 gives 56, and the knob is centred there.
            Assert.Equal(56, meter.CurrentValue)
            Assert.Equal(56, AppOptions.Volume)
            Assert.Equal(110, meter.KnobBounds.Left + meter.KnobBounds.Width \ 2)
            Assert.True(meter.IsDraggingKnob)
            meter.HandleMouseMove(meter.Track, Press(189, 22))
            Assert.Equal(100, meter.CurrentValue)
            Assert.Equal(100, frameTick.Level)
            meter.HandleMouseUp(meter.Track, Press(189, 22))
            Assert.False(meter.IsDraggingKnob)
            ' Without a drag, moving only previews the caption.
            meter.HandleMouseMove(meter.Track, Press(10, 22))
            Assert.Equal("0", meter.Caption)
            Assert.Equal(100, frameTick.Level)
        End Using
    End Sub

    <Fact>
    Public Sub HoverZoneIsTheTrackGrownAndTheGripIsTheKnobGrownTwoPixels()
        Using meter As New MeterPanel(25, New Rectangle(0, 0, 200, 40))
            meter.TrackBounds = New Rectangle(10, 20, 100, 4)
            Assert.True(meter.IsPointNearTrack(7, 15))
            Assert.False(meter.IsPointNearTrack(6, 15))
            Assert.False(meter.IsPointNearTrack(7, 29))
            meter.KnobBounds = New Rectangle(50, 5, 10, 10)
            Assert.True(meter.IsPointOnKnob(50, 3))
            Assert.True(meter.IsPointOnKnob(59, 16))
            Assert.False(meter.IsPointOnKnob(59, 17))
        End Using
    End Sub

    <Fact>
    Public Sub ScaleSliderShowsTheScaleStepUnderTheMouse()
        Using meter As New MeterPanel(25, New Rectangle(0, 0, 200, 40))
            meter.UpdateTrackBounds()
            meter.MouseX = 189
            meter.UpdateValueFromMouse()
            meter.UpdateCaption()
            Assert.Equal(19, meter.CurrentValue)
            Assert.Equal(ClipRegionHelpers.ZoomLevels(18).ToString(), meter.Caption)
        End Using
    End Sub

    <Fact>
    Public Sub DraggingThePositionSliderHoldsThePlayerSeeksAndPlaysOnAtRelease()
        Dim media As String = IO.Path.GetTempFileName()
        Using player As New AxWMPLib.AxWindowsMediaPlayer, meter As New MeterPanel(28, New Rectangle(0, 0, 200, 40))
            player.URL = media
            TimingSettings.Player = New PositionPlayer(player)
            MediaTimes.Duration = 180
            meter.UpdateTrackBounds()
            ' A press on the track's left end begins the seek at second 1 with the player held.
            meter.HandleMouseDown(meter.Track, Press(10, 22))
            Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, player.playState)
            Assert.Equal(1, TimingSettings.Player.Position)
            meter.HandleMouseMove(meter.Track, Press(189, 22))
            Assert.Equal(180, TimingSettings.Player.Position)
            Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, player.playState)
            meter.HandleMouseUp(meter.Track, Press(189, 22))
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, player.playState)
            Assert.Equal(180, TimingSettings.Player.Position)
        End Using
        IO.File.Delete(media)
    End Sub

    <Fact>
    Public Sub TheStartedMainWindowHoldsThePageMeterUnderThePageAndADragThereChangesThePage()
        PageNavigation.PageTotal = 10
        StartedWindows.StartMainWindow()
        Try
            ' The text parts under the page show in the text layout (3).
            TimingState.MainWindow.SetDisplayMode(3, 3)
            TimingState.MainWindow.ArrangeLayout(False)
            Dim meter As MeterPanel = TimingState.PageMeter
            Assert.Same(TimingState.MainWindow.CanvasPanel2, meter.Parent)
            ' The track's left end is page 1, its right end (width - 11) page 10.
            Dim rightEnd As Integer = meter.Track.ClientSize.Width - 11
            meter.HandleMouseDown(meter.Track, Press(10, 22))
            Assert.Equal(1, ProjectInfo.Viewer.PendingPage)
            meter.HandleMouseMove(meter.Track, Press(rightEnd, 22))
            meter.HandleMouseUp(meter.Track, Press(rightEnd, 22))
            Assert.Equal(10, CellValue.CurrentPageNumber)
        Finally
            TimingState.MainWindow.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PlaybackWaitsWhileThePageMeterIsHeldAndGoesOnAfterItsRelease()
        Dim media As String = IO.Path.GetTempFileName()
        PageNavigation.PageTotal = 10
        StartedWindows.StartMainWindow()
        ' The release comes a second after the press, so it cannot fire in the wait's first message
        ' pump before the wait has seen the hold (at 100 ms it sometimes did, while code was compiled).
        Dim release As New Timer With {.Interval = 1000}
        Try
            TimingState.MainWindow.SetDisplayMode(3, 3)
            TimingState.MainWindow.ArrangeLayout(False)
            Dim meter As MeterPanel = TimingState.PageMeter
            ' A stopped medium, with auto-play off, ends the wait at once (result 4).
            AutoPlay.IsEnabled = False
            TimingState.MainWindow.MediaPlayer.URL = media
            TimingState.MainWindow.MediaPlayer.Ctlcontrols.stop()
            ImageFormatSettings.IsCompressed = True
            WindowState2.IsReady = True
            frameTick.ItemCount = 1
            AddHandler release.Tick, Sub()
                                         release.Stop()
                                         meter.HandleMouseUp(meter.Track, Press(10, 22))
                                     End Sub
            Dim result As Integer
            meter.HandleMouseDown(meter.Track, Press(10, 22))
            release.Start()
            ' Held, the wait lasts until the release and then moves to the chosen page (1).
            ImageRenderer2.WaitForPlayback(1, 1, 1, 1, -1, result)
            Assert.Equal(1, result)
            ' Released, it holds no more.
            ImageRenderer2.WaitForPlayback(1, 1, 1, 1, -1, result)
            Assert.Equal(4, result)
        Finally
            release.Dispose()
            AutoPlay.IsEnabled = True
            TimingState.MainWindow.Dispose()
            IO.File.Delete(media)
        End Try
    End Sub
End Class
