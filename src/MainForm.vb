Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CommandPanel1 As ControlGroup
    Friend WithEvents ExitGroupPanel As ActionControl
    Friend WithEvents CancelButton2 As ActionControl
    Friend WithEvents RightPane As ActionControl
    Friend WithEvents layout As ControlGroup
    Friend WithEvents OpenButton As ActionControl
    Friend WithEvents ResetButton As ActionControl
    Friend WithEvents CommandPanel3 As ControlGroup
    Friend WithEvents BottomPane As ActionControl
    Friend WithEvents StatusPane As ActionControl
    Friend WithEvents ColumnCount As ActionControl
    Friend WithEvents Model As CommandRow
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents DetailPane As ActionControl
    Friend WithEvents SubmitButton As ActionControl
    Friend WithEvents TagBox As ActionControl
    Friend WithEvents CommandPanel2 As ControlGroup
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer

    Friend Sub ResizeToFit(ByVal mode As Integer, _
                        ByVal extra As Integer)
        Dim count As Integer = DisplaySettings.UpdateCount
        Dim oldSize As Size
        Dim threshold As Single = BufferConfig.Threshold
        DisplaySettings.UpdateCount = count + 1
        BufferConfig.Threshold = threshold + 1
        ' Uses the values read before the increments. Count 3 and threshold 2.0 give 5. CInt
        ' rounds halves to even, so 2.5 counts as 2.
        CallCounter.Total = count + CInt(threshold)
        oldSize = ConfirmButton.Size
        Dim newSize As Size
        If mode = 1 Then newSize = SizePresets.Standard
        If mode = 2 Then CellRenderer.ComputeSize(Me, newSize)
        ' A mode other than 1 or 2 leaves newSize at Size.Empty, so the control shrinks to 0 by 0
        ' unless it already has that size.
        If oldSize = newSize Then Exit Sub
        LayoutHelpers.BeginResize()
        PlayfieldLogic.RunStep(1)
        ConfirmButton.Size = newSize
        ' The overlay is rebuilt after the new size is set, so it matches that size.
        OverlayBox.Dispose()
        RebuildOverlay()
        ' Resizing is true only while step 2 runs.
        RenderFlags.Resizing = True
        PlayfieldLogic.RunStep(2)
        RenderFlags.Resizing = False
    End Sub

    Friend Sub FocusNextEnabledControl()
        ' Starts one below, so the first pass checks the current section itself. Sections are
        ' numbered from 1.
        Dim index As Integer = ClipRegionHelpers.CurrentIndex - 1
        Dim first As Integer = 1, i As Integer
        Dim last As Integer = ClipRegionHelpers.SectionCount
        For i = first To last
            index += 1
            If index > ClipRegionHelpers.SectionCount Then index = 1
            ' If every section has state 2, the loop ends on the section before the current one,
            ' and that section gets focus.
            If ClipRegionHelpers.SectionStates(index) <> 2 Then Exit For
        Next
        SectionTextBoxes(index).Select()
    End Sub

    Friend Sub HandlePaint(ByVal sender As Object, _
ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        PaintCounter.Count += 1

        DrawAll(e.Graphics)
    End Sub

    Friend Sub HandleIdleCheck(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles StatusPane.Click
        If IsAnyPlaying() Then Exit Sub
        IdleHandler.Run()
    End Sub

    Friend Sub IncrementStep()
        WindowSettings.CaptionIndex += 1
        ViewUpdater.Apply(pendingView)
    End Sub

    Friend Sub RefreshState()
        StepCounter.Count += 1

        If ClipRegionHelpers.UseAlternate Then
            activeItem = AlternateSource.Load()
        End If
        If Not ClipRegionHelpers.UseAlternate Then
            activeItem = DefaultSource.Load()
        End If
        ViewUpdater.Apply(LastTicks)
        UpdateDisplay()

        ' Set only after the display has been updated.
        ClipRegionHelpers.IsRefreshed = True

        WindowState2.Instance.Restore()
    End Sub

    Friend Sub PrepareStartup()
        TimingState.PlayerForm = Me
        TimingState.Viewer = Me
        ScreenHelper.MainForm = Me
        ScreenHelper.MainWindow = Me
        ScreenHelper.ViewerForm = Me
        FormInstances.Main = Me
        StartTimer()
        StartSecondaryTimer()
        Show()
    End Sub

    Friend Sub HideScreenInfo()
        StatusLabel.Visible = False
        StatusLabel2.Visible = False
    End Sub

    Friend Sub ShowWindow(ByVal activate As Boolean)
        Visible = True
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        If activate Then ActivateWindow()
    End Sub

    Friend Sub ActivateWindow()
        Activate()
        BringToFront()
    End Sub

    Friend Sub Redraw()
        Invalidate(True)
    End Sub

    Friend Sub RebuildOverlay()
        OverlayBox = New System.Windows.Forms.PictureBox
        OverlayBox.BackColor = Color.Transparent
        OverlayBox.Dock = DockStyle.Fill
        OverlayBox.Parent = ConfirmButton
    End Sub

    Friend Sub ShowCaption()
        Text = CurrentCaption
    End Sub

    Friend Sub SelectSection(ByVal index As Integer)
        ClipRegionHelpers.CurrentIndex = index
    End Sub

    Friend Sub SetPosition(ByVal index As Integer, ByVal position As Double)
        Players(index).Ctlcontrols.currentPosition = position
    End Sub

    Friend Sub EndLoop()
        PlayingLoop = False
        PausePlayer(LoopSlot)
    End Sub

    Friend Sub CreateSplitter()
        Dim splitter As New System.Windows.Forms.Splitter
        splitter.Dock = DockStyle.Left
        splitter.Parent = FooterPanel
    End Sub

    Friend Sub AddCommandPanel(ByRef group As ControlGroup, ByVal groupName As String, ByVal index As Integer, ByVal playKey As String, ByVal pauseKey As String)
        group = New ControlGroup
        With group
            .Name = groupName
            .Parent = Me
            .PlayButton.ImageList = IconList
            .PlayButton.ImageKey = playKey
            .PauseButton.ImageList = IconList
            .PauseButton.ImageKey = pauseKey
            AddHandler .PlayButton.Click, Sub() PlayTrack(index, False)
            AddHandler .PauseButton.Click, Sub() PausePlayer(index)
        End With
    End Sub

    Friend Sub AddPage(ByRef page As CommandRow, ByVal pageName As String, ByVal firstKey As String, ByVal secondKey As String)
        page = New CommandRow
        page.Name = pageName
        page.Parent = Me
    End Sub

    Friend Sub ResetPlayers(ByVal restart As Boolean)
        Dim slot As Integer
        For slot = 1 To 4
            Players(slot).Ctlcontrols.stop()
            PausedFlags(slot) = False
            SlotPaused(slot) = False
            TrackStarted(slot) = False
            If restart Then Groups(slot).ResetDisplay()
            Groups(slot).SetPlaying(False)
        Next
    End Sub

    ''' <summary>
    ''' Loads the slot data from the media library and gives each player its file, range and rate.
    ''' A slot without a ready file or a cell stays disabled.
    ''' </summary>
    Friend Sub InitializePlayers()
        Dim slot As Integer
        If MediaLibrary.Items IsNot Nothing Then LoadPlayerSlots()
        For slot = 1 To 4
            SlotEnabled(slot) = SlotReady(slot) AndAlso ClipRegionHelpers.SlotCells(slot) <> -1
            MediaUrls(slot) = SlotFiles(slot)
            TrackStarts(slot) = SlotStarts(slot)
            TrackEnds(slot) = SlotEnds(slot)
            PlaybackRates(slot) = SlotRates(slot)
            SeekScales(slot) = 1.0
        Next
    End Sub

    Friend Sub ConfigurePanels()
        Dim slot As Integer
        For slot = 1 To 4
            Panels(slot).Visible = SlotEnabled(slot)
            Groups(slot).Visible = SlotEnabled(slot)
        Next
        UpdateSlots(1)
    End Sub

    ''' <summary>
    ''' Marks the active slots and places the players; mode as ArrangePlayers. Before the control
    ''' arrays exist only the flags are set.
    ''' </summary>
    Friend Sub UpdateSlots(ByVal mode As Integer)
        Dim slot As Integer
        For slot = 1 To 4
            SlotActive(slot) = SlotEnabled(slot) AndAlso ClipRegionHelpers.SlotTypes(slot) <> -1
        Next
        If Panels Is Nothing Then Exit Sub
        ArrangePlayers(mode)
    End Sub

    ''' <summary>
    ''' The commands are enabled only while no player is busy, as their handlers require.
    ''' </summary>
    Friend Sub UpdateButtons()
        Dim idle As Boolean = Not IsAnyPlaying()
        DefaultSize.Enabled = idle
        ResetButton.Enabled = idle
        OpenButton.Enabled = idle
        StatusPane.Enabled = idle
        Dim slot As Integer
        For slot = 1 To 4
            Groups(slot).UpdateState()
        Next
    End Sub

    Friend Sub SyncPlayers()
        UpdateSlots(2)
    End Sub

    Friend Sub UpdatePositions()
        Dim slot As Integer
        For slot = 1 To 4
            If SlotEnabled(slot) Then
                With Groups(slot).Track
                    .Value = Math.Max(.Minimum, Math.Min(.Maximum, CInt(Players(slot).Ctlcontrols.currentPosition)))
                End With
                Groups(slot).UpdateState()
            End If
        Next
    End Sub

    Friend Sub StepPlayback()
        PlayTrack(LoopSlot, False)
    End Sub

    Friend Sub ScalePlayer(ByVal index As Integer)
        SetPlaybackRate(index, SlotRates(index) * SlotSpeed(index))
    End Sub

    Friend Sub AdvancePlayback()
        AdvanceStep(PointToClient(Cursor.Position).X, PageState.CurrentPage)
    End Sub

    ''' <summary>
    ''' The zones are the six sections, each tested through ClampPosition.
    ''' </summary>
    Friend Sub RebuildZones()
        Dim zone As Integer
        TrackData.ZoneCount = 6
        ReDim TrackData.ZoneRegions(6)
        ReDim TrackData.ZoneKinds(6)
        ReDim TrackData.ZoneIndexes(6)
        For zone = 1 To 6
            TrackData.ZoneRegions(zone) = New Region(ClipRegionHelpers.SectionBounds(zone))
            TrackData.ZoneKinds(zone) = 1
            TrackData.ZoneIndexes(zone) = zone
        Next
    End Sub

    Friend Sub SnapPosition(ByVal regionIndex As Integer, ByVal zone As Integer, ByVal x As Integer, ByVal y As Integer, ByRef result As Integer, ByRef target As Integer)
        result = 2
        target = regionIndex
        HitTestRegion(regionIndex, x, y, result, target)
    End Sub

    ''' <summary>
    ''' A point on an enabled video panel gives kind 3 and the slot's cell.
    ''' </summary>
    Friend Sub FindPanelAt(ByVal typeFilter As Integer, ByVal x As Integer, ByVal y As Integer, ByRef result As Integer, ByRef target As Integer)
        Dim slot As Integer
        For slot = 1 To 4
            If SlotEnabled(slot) AndAlso Panels(slot).Bounds.Contains(x, y) Then
                result = 3
                target = ClipRegionHelpers.SlotCells(slot)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' A point on the command bar under an enabled video panel gives kind 4 and the slot.
    ''' </summary>
    Friend Sub HitTestSplitter(ByRef result As Integer, ByRef target As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim slot As Integer
        For slot = 1 To 4
            If SlotEnabled(slot) AndAlso Groups(slot).Bounds.Contains(x, y) Then
                result = 4
                target = slot
                Exit Sub
            End If
        Next
    End Sub

    Friend Sub RepaintPanels()
        viewport.Invalidate(True)
        ControlPanel.Invalidate(True)
    End Sub

    Friend Sub ResetHover()
        HoverControl = Nothing
        Invalidate()
    End Sub

    Friend Sub HighlightControl(ByVal target As System.Windows.Forms.Control)
        If target.Focused Then LastFocusControl = target
        target.Invalidate()
    End Sub

End Class
