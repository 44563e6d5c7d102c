Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CommandPanel4 As ControlGroup
    Friend WithEvents ResumeForDeafButton As ActionControl
    Friend WithEvents CancelButton2 As ActionControl
    Friend WithEvents RightPane As ActionControl
    Friend WithEvents layout As ControlGroup
    Friend WithEvents OpenButton As ActionControl
    Friend WithEvents ResetButton As ActionControl
    Friend WithEvents CommandPanel3 As ControlGroup
    Friend WithEvents BottomPane As ActionControl
    Friend WithEvents ResumeButton As ActionControl
    Friend WithEvents RedrawForDeafButton As ActionControl
    Friend WithEvents CommandPage As CommandRow
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents DetailPane As ActionControl
    Friend WithEvents SubmitButton As ActionControl
    Friend WithEvents TagBox As ActionControl
    Friend WithEvents CommandPanel2 As ControlGroup
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer
    ' Which parts of the view are shown.
    Friend ShowLines As Boolean = True
    Friend ShowMarkers As Boolean = True
    Friend ShowImages As Boolean = True
    Friend ShowSections As Boolean = True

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
        oldSize = PagePanel.Size
        Dim newSize As Size
        If mode = 1 Then newSize = SizePresets.Standard
        If mode = 2 Then CellRenderer.ComputeSize(Me, newSize)
        ' A mode other than 1 or 2 leaves newSize at Size.Empty, so the control shrinks to 0 by 0
        ' unless it already has that size.
        If oldSize = newSize Then Exit Sub
        LayoutHelpers.BeginResize()
        PlayfieldLogic.RunStep(1)
        PagePanel.Size = newSize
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

    Friend Sub ResumeButton_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles ResumeButton.Click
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
        ScreenHelper.TargetForm = Me
        TimingState.EditorForm = Me
        TimingState.ScreenGrabForm = Me
        TimingState.ViewerForm = Me
        ProjectInfo.MainView = Me
        ProjectInfo.HostForm = Me
        MainForms.Viewer = Me
        ChartHost.Chart = Me
        EditorHost.Editor = Me
        FormHost.Editor = Me
        MainViewHost.Current = Me
        ViewerHost.Viewer = Me
        PlaybackState.Current = Me
        ColorBuffers.MainWindow = Me
        MediaPlayerNative.EditorForm = Me
        MediaPlayerNative.ViewerWindow = Me
        WindowState2.Dialog = Me
        WindowState2.Editor = Me
        WindowState2.ToolsForm = Me
        WindowState2.ViewerForm = Me
        IndexTable.TitleSource = TitleLabel
        IndexTable.StatusLabel = StatusLabel
        ' One toolbar host serves both names; ViewerUtilities.ApplyLayout attaches it to this window once shown.
        ProjectInfo.ToolBarHost = New ToolBarHostForm
        MediaPlayerNative.PlayerHost = ProjectInfo.ToolBarHost
        ScreenHelper.ContentTree = ProjectInfo.ToolBarHost.ContentTree
        ScreenHelper.Surface = Me
        ' Both players draw in the viewport; only the active one's display is updated.
        ScreenHelper.Display = New PlayerDisplay(viewport)
        TimingState.SecondDisplay = New PlayerDisplay(viewport)
        MediaPlayerNative.Mixer = New AudioMixer
        TimingSettings.Player = New PositionPlayer(MediaPlayer)
        ' The page meter (TimingState.PageMeter) previews, goes to and commits pages on the viewer.
        ProjectInfo.Viewer = New PreviewForm
        StartStatusTimer()
        StartPollTimer()
        Show()
        ' The windowed view comes back to the bounds the window is first shown with.
        WindowBounds.SavedBounds = DesktopBounds
        ViewerUtilities.ApplyLayout(LayoutMode.Current)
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

    ''' <summary>
    ''' Back to the top of the page and of the scrolled fields.
    ''' </summary>
    Friend Sub ResetScroll()
        PageScrollBar.Value = PageScrollBar.Minimum
        viewport.AutoScrollPosition = Point.Empty
    End Sub

    ''' <summary>
    ''' The item tree is read from the open document, just past its header, in the layout
    ''' LibraryData.ReadFolderTree reads; loaded stays False when the read fails.
    ''' </summary>
    Friend Sub LoadTree(ByRef loaded As Boolean)
        Dim maxDepth As Integer
        loaded = False
        ProjectInfo.ToolBarHost.ClearTree()
        LibraryData.ReadFolderTree(SplineKnotsX.Reader, ShapeLibraryPaths.LibraryVersion, ProjectInfo.ToolBarHost.ContentTree, maxDepth)
        loaded = True
    End Sub

    Friend Sub EnableControls(ByVal enable As Boolean)
        For Each ctl As System.Windows.Forms.Control In Controls
            ctl.Enabled = enable
        Next
    End Sub

    ''' <summary>
    ''' Scrolls the page to the item's position (clamped to the scroll range) and shows it in
    ''' display mode mode.
    ''' </summary>
    Friend Sub ShowItem(ByVal position As Integer, ByVal mode As Integer)
        PageScrollBar.Value = Math.Max(PageScrollBar.Minimum, Math.Min(PageScrollBar.Maximum, position))
        SetDisplayMode(mode)
    End Sub

    Friend Sub RebuildOverlay()
        OverlayBox = New System.Windows.Forms.PictureBox
        OverlayBox.BackColor = Color.Transparent
        OverlayBox.Dock = DockStyle.Fill
        OverlayBox.Parent = PagePanel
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
            PlayerStopped(slot) = False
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
        ReplayGroupButton.Enabled = idle
        ResetButton.Enabled = idle
        OpenButton.Enabled = idle
        ResumeButton.Enabled = idle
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
    ''' The zones are the six sections, each tested through HitTestSectionZone.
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

    Friend Sub HitTestRegionZone(ByVal regionIndex As Integer, ByVal zone As Integer, ByVal x As Integer, ByVal y As Integer, ByRef result As Integer, ByRef target As Integer)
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
    Friend Sub HitTestCommandBars(ByRef result As Integer, ByRef target As Integer, ByVal x As Integer, ByVal y As Integer)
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

    ''' <summary>
    ''' The focus frame of the last focused control and the hover frame of the control under the
    ''' mouse, for those placed directly on the form.
    ''' </summary>
    Friend Sub DrawAll(ByVal g As Graphics)
        If LastFocusControl IsNot Nothing AndAlso LastFocusControl.Parent Is Me Then FocusPainter.Draw(1, g, LastFocusControl, LastFocusControl)
        If HoverControl IsNot Nothing AndAlso HoverControl.Parent Is Me Then FocusPainter.Draw(2, g, HoverControl, LastFocusControl)
    End Sub

    ''' <summary>
    ''' SlotTexts 1 to 4 are the tooltips of the four command bars, 5 that of the command page.
    ''' </summary>
    Friend Sub ApplySlotTexts()
        Dim slot As Integer
        For slot = 1 To 4
            SlotTips.SetToolTip(Groups(slot), SlotTexts(slot))
        Next
        SlotTips.SetToolTip(CommandPage, SlotTexts(5))
    End Sub

    Friend Sub UpdateSlotButtons()
        Dim slot As Integer
        For slot = 1 To 4
            Groups(slot).Enabled = SlotEnabled(slot)
            Groups(slot).UpdateState()
        Next
    End Sub

    ''' <summary>
    ''' The prompt's panel with its cancel button comes into view (state 2 hides it again).
    ''' </summary>
    Friend Sub ShowCancelHint()
        ContentPanel3.Visible = True
        CancelButton2.Visible = True
        ContentPanel3.BringToFront()
    End Sub

    ''' <summary>
    ''' The size/move frame takes the window's new bounds.
    ''' </summary>
    Friend Sub UpdateFrame()
        AudioInterop.OverlayForm.Bounds = DesktopBounds
    End Sub

    Friend Sub UpdateDisplay()
        UpdateCaptions(True, False, True, False)
        Invalidate(True)
    End Sub

    Friend Sub UpdateView()
        ArrangeLayout(False)
        Invalidate(True)
    End Sub

    ''' <summary>
    ''' A section that is done (state 2) can no longer be edited.
    ''' </summary>
    Friend Sub RefreshControls()
        Dim section As Integer
        For section = 1 To ClipRegionHelpers.SectionCount
            SectionTextBoxes(section).Enabled = ClipRegionHelpers.SectionStates(section) <> 2
            Buttons(section).Enabled = SectionTextBoxes(section).Enabled
        Next
    End Sub

    ''' <summary>
    ''' The window spans the whole width of the working area, keeping its top and height.
    ''' </summary>
    Friend Sub ExpandToRow(ByRef bounds As Rectangle)
        bounds.X = PreviewSettings.ScreenArea.Left
        bounds.Width = PreviewSettings.ScreenArea.Width
    End Sub

    ''' <summary>
    ''' In the miniature text layout only the page shows; the text parts stay hidden.
    ''' </summary>
    Friend Sub UpdateMiniature()
        Dim showText As Boolean = LayoutState.Mode = 3 AndAlso Not ChartLayout.Miniature
        CanvasPanel2.Visible = showText
        NotesTextBox.Visible = showText
        ContentPanel2.Visible = showText
        PageScrollBar.Visible = showText
    End Sub

    ''' <summary>
    ''' The status panel goes under the text box, as wide as it.
    ''' </summary>
    Friend Sub LayoutPanels()
        ContentPanel4.Bounds = New Rectangle(NotesTextBox.Left, NotesTextBox.Bottom + 2, NotesTextBox.Width, ContentPanel4.Height)
    End Sub

    ''' <summary>
    ''' Layout changes wait (UpdateLayout) while this timer runs; its tick applies them.
    ''' </summary>
    Friend Sub StartEventTimer()
        If TimingSettings.ActiveTimer IsNot Nothing Then Exit Sub
        TimingSettings.ActiveTimer = New System.Windows.Forms.Timer
        TimingSettings.ActiveTimer.Interval = 100
        AddHandler TimingSettings.ActiveTimer.Tick, AddressOf OnEventTimerTick
        TimingSettings.ActiveTimer.Enabled = True
    End Sub

    Friend Sub OnEventTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        TimingSettings.ActiveTimer.Enabled = False
        TimingSettings.ActiveTimer.Dispose()
        TimingSettings.ActiveTimer = Nothing
        PathConstants.EventsLoaded = True
        SetLayoutMode(True)
    End Sub

    Friend Sub SetLayoutMode(ByVal ready As Boolean)
        LayoutReady = ready
        If ready Then ApplyLayout()
    End Sub

    ''' <summary>
    ''' The caption table is the current style's captions; unless rebuild, a table already built
    ''' is kept.
    ''' </summary>
    Friend Sub BuildCaptionTable(ByVal rebuild As Boolean)
        If Not rebuild AndAlso TimingSettings.Captions IsNot Nothing Then Exit Sub
        Dim captions() As String = Nothing
        If RichTextDefaults.Styles IsNot Nothing Then captions = RichTextDefaults.Styles(EditorState.CurrentStyle).Captions
        If captions Is Nothing Then captions = New String() {}
        TimingSettings.Captions = CType(captions.Clone(), String())
    End Sub

    Friend Sub UpdateCaptionPosition()
        UpdateCaptions(False, False, True, False)
    End Sub

    ''' <summary>
    ''' The commands follow whether a player is busy, once the command bars exist.
    ''' </summary>
    Friend Sub UpdateIdleState()
        If Groups Is Nothing Then Exit Sub
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' A left click selects the section under it and then the entry there.
    ''' </summary>
    Friend Sub OnMouseUpPane(ByVal button As System.Windows.Forms.MouseButtons, ByVal x As Integer, ByVal y As Integer)
        If button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        ClickX = x
        ClickY = y
        SelectRegionAtPoint()
        ApplySelection(False)
    End Sub

    ''' <summary>
    ''' Sets the display mode (1, 2, 4 picture, 3 text) and, when given, the layout mode, and
    ''' shows the content for them.
    ''' </summary>
    Friend Sub SetDisplayMode(ByVal mode As Integer, Optional ByVal layoutMode As Integer = 0)
        ClipRegionHelpers.DisplayMode = mode
        If layoutMode <> 0 Then LayoutState.Mode = layoutMode
        ModeSelector.ApplyMode()
        ApplyChanges(False, False, False, True)
    End Sub

    ''' <summary>
    ''' The laid-out window fills the screen: without border in full screen, else maximized, the
    ''' view mode (3) that ApplyLayout records next.
    ''' </summary>
    Friend Sub SetFullScreen(ByVal fullScreen As Boolean)
        If fullScreen Then
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Else
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        End If
        WindowState = FormWindowState.Maximized
    End Sub

    Friend Sub ArrangeToolbars()
        FooterPanel.Visible = True
        SidePanel.Visible = True
        PerformLayout()
    End Sub

    Friend Sub HideToolbars()
        FooterPanel.Visible = False
        SidePanel.Visible = False
    End Sub

    Friend Sub ArrangePanels()
        ArrangeControls()
        UpdateSlots(2)
    End Sub

    Friend Sub ArrangeView()
        ArrangeLayout(False)
    End Sub

    ''' <summary>
    ''' Back to the top of the page, with nothing hovered, laid out afresh.
    ''' </summary>
    Friend Sub ResetView()
        PageScrollBar.Value = PageScrollBar.Minimum
        HoverControl = Nothing
        ArrangeLayout(False)
    End Sub

    Friend Sub ApplyLayout()
        ArrangeLayout(False)
        ArrangePanels()
        Invalidate(True)
    End Sub

    ''' <summary>
    ''' The options panel lies over the page.
    ''' </summary>
    Friend Sub ArrangeOptions()
        OptionsPanel.Bounds = PagePanel.Bounds
        OptionsPanel.BringToFront()
    End Sub

    ''' <summary>
    ''' The pop-up panels (options, playlist, library) are this window's menus: they lie over the
    ''' page as the options panel does, and a shown one stays in front.
    ''' </summary>
    Friend Sub ArrangeMenus()
        For Each menuPanel As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {OptionsPanel, PlaylistPanel, LibraryPanel}
            menuPanel.Bounds = PagePanel.Bounds
            If menuPanel.Visible Then menuPanel.BringToFront()
        Next
    End Sub

    Friend Sub HideMenu()
        OptionsPanel.Visible = False
        PlaylistPanel.Visible = False
        LibraryPanel.Visible = False
    End Sub

    Friend Sub UpdateOptions()
        OptionsPanel.Refresh()
    End Sub

End Class
