' Sets up the main window and keeps its media slots laid out. On load the form is disabled while
' leftover controls are moved out of ContainerPanel, then button and command-panel slots are
' registered and the control arrays and layout are built before the wait is completed.
' ArrangePlayers places up to four player panels and their control bars over table cells or the
' page, and UpdateCaptions refreshes the slot texts and the caption for the current cell. WndProc
' catches system commands and size or move messages to hand window-state changes to helpers and to
' redo the layout. The slot arrays are shared by these methods and used from index 1, so index 0
' goes unused.
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

	Friend WithEvents CommandPanel1 As ControlGroup
	Friend WithEvents ReplayGroupButton As ActionControl

#Region " Riferimenti "

	Friend LastTicks As Long
	Friend pendingView As Long
	Friend Panels() As Panel
	''' <summary>
	''' Indexed by slot 1 to 4 and read by ArrangePlayers in mode 1 as each player's URL.
	''' </summary>
	Friend MediaUrls(4) As String
	''' <summary>
	''' Holds SC_SIZE or SC_MOVE from WM_SYSCOMMAND until WM_EXITSIZEMOVE reads it and sets it back
	''' to 0.
	''' </summary>
	Friend LastSysCommand As Integer
	Friend NeedsRefresh As Boolean
	Friend IsBusy As Boolean
	Friend SlotEnabled(4) As Boolean
	Friend CurrentCaption As String
	Friend SavedCursor As Cursor
	Friend IsRefreshing As Boolean
	Friend IsLoaded As Boolean
	Friend IsRebuilding As Boolean
	''' <summary>
	''' Slot texts use indices 1 to 5, one more than the other slot arrays.
	''' </summary>
	Friend SlotTexts(5) As String
	Friend Groups() As ControlGroup
	Friend SlotKinds(4) As Integer
	Friend SlotActive(4) As Boolean
	Friend SlotFiles(4) As String
	Friend SlotReady(4) As Boolean
	Friend SlotRates(4) As Double
	Friend SlotStarts(4) As Double
	Friend SlotEnds(4) As Double
	Friend SlotLooping(4) As Boolean
	Friend SlotPaused(4) As Boolean
	Friend SlotSpeed(4) As Double
	Friend SeekScales(4) As Double
	Friend TrackStarts(4) As Double
	Friend TrackEnds(4) As Double
	Friend ShowPending As Boolean
	Friend WaitStage As Integer
	Friend RestoreOnActivate As Boolean
	Friend HalfSpeedDelay As Integer
	Friend LastActionTime As Long
	Friend LastFocusControl As Control
	Friend LayoutReady As Boolean
	Friend LoopSlot As Integer
#End Region

	Friend Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

		' Reparenting a child removes it from ContainerPanel.Controls, which would break a running
		' For Each, so each pass moves one child and the loop repeats until the collection is
		' empty; on an empty collection the inner loop does nothing and the condition ends it.
		Dim child As Control

		ViewerUtilities.AccumulateOffset()

		' The form stays disabled with a wait cursor while IsRebuilding is set, until the slots,
		' panels and layout below exist.
		Me.Enabled = False
		Cursor.Current = Cursors.WaitCursor
		IsRebuilding = True
		'Svuota eventuali pannelli
		Do
			For Each child In ContainerPanel.Controls
				child.Parent = Me
				Exit For
			Next
		Loop While ContainerPanel.Controls.Count > 0
		ClearSlots()
		ResetSlots(1, 1)

		Call AddButtonSlot(ReplayGroupButton, "ButtonRipresentaGruppetto", CancelButton, 3, True)
		ReplayGroupButton.Visible = True
		Call AddButtonSlot(ResetButton, "ButtonProseguiPlayAPezzetti", BrowseButton, 3, True)
		ResetButton.Visible = True
		CreateSplitter()

		Call AddButtonSlot(SubmitButton, "ButtonDisegnaPerSordi", DrawForDeafButton, 4, True)
		Call AddButtonSlot(RedrawForDeafButton, "ButtonRidisegnaPerSordi", PrimaryButton, 4, True)
		Call AddButtonSlot(ResumeForDeafButton, "ButtonProseguiPlayPerSordi", ResumePlayForDeafButton, 4, True)
		Call AddButtonSlot(CancelButton2, "ButtonEsciDaScusi", ExitButton, 5, True)
		CancelButton2.Visible = True
		Call AddButtonSlot(RightPane, "ButtonPausaDietroPPP", RewindPauseButton, 1, False)
		Call AddButtonSlot(BottomPane, "ButtonPausaProsegui", PauseResumeButton, 2, False)
		Call AddButtonSlot(OpenButton, "ButtonPausaStampa", PrintPauseButton, 2, False)
		Call AddButtonSlot(ResumeButton, "ButtonPausaRipeti", PauseRepeatButton, 2, False)
		Call AddButtonSlot(DetailPane, "ButtonFantasma1", GhostButton1, 2, False)
		Call AddButtonSlot(TagBox, "ButtonFantasma2", GhostButton2, 2, False)

		Call AddCommandPanel(CommandPanel1, "PanelComandiAxWmp1", 1, "j01", "f05")
		Call AddCommandPanel(CommandPanel2, "PanelComandiAxWmp2", 2, "i02", "e06")
		Call AddCommandPanel(CommandPanel3, "PanelComandiAxWmp3", 3, "h03", "d07")
		Call AddCommandPanel(CommandPanel4, "PanelComandiAxWmp4", 4, "g04", "c08")
		Call AddPage(CommandPage, "PanelComandiAxWmp5", "b09", "a10")

		' The control arrays are built only after every button and command panel above has been
		' registered.
		InitializeControlArrays()
		InitializeLayout()

		SavedCursor = Cursor
		IsLoaded = True
		IsBusy = False
		' Called directly with a Nothing sender, so the wait-complete handler runs at once without
		' waiting for an event.
		Call OnWaitComplete(Nothing, New System.EventArgs)


	End Sub


	''' <summary>
	''' Mode 1 fully configures each player and loads its URL, while modes 2 and 3 only resize it;
	''' any slot with no cell (-1) or not enabled is skipped.
	''' </summary>
	Friend Sub ArrangePlayers(ByVal mode As Integer)

		Dim counter As Integer = LayoutCounters.ArrangeCount
		Dim bounds As Rectangle
		Dim kind As Integer
		Dim left As Integer
		Dim isAlternate As Boolean
		Dim factor As Single = ScaleTracker.Value

		LayoutCounters.ArrangeCount = counter + 1
		ScaleTracker.Value = factor + 1.0!
		Dim videoRegion As Region
		Dim index As Integer
		Dim videoBounds As Rectangle
		Dim barRegion As Region
		Dim cellIndex As Integer
		Dim barBounds As Rectangle

		For slot As Integer = 1 To 4

			cellIndex = ClipRegionHelpers.SlotCells(slot)
			If cellIndex <> -1 AndAlso SlotEnabled(slot) Then

				kind = SlotKinds(slot)

				If kind = 1 Then
					isAlternate = CellTable.Cells(cellIndex).IsAlternate
					If Not isAlternate Then
						CellGeometry.GetCellRectangle(3, cellIndex, bounds)
					End If
					If isAlternate Then
						CellGeometry.GetCellRectangle(3, cellIndex, bounds)
					End If
				End If

				If kind = 2 Then
					bounds = PagePanel.ClientRectangle
				End If

				' The bottom 55 pixels go to the control bar: for bounds at Top 10 and Height 300
				' the video gets Height 245, and the bar starts at 255 and ends at 310.
				videoBounds = New Rectangle(bounds.Left, bounds.Top, bounds.Width, bounds.Height - 55)
				barBounds = New Rectangle(bounds.Left, bounds.Bottom - 55, bounds.Width, 55)

				Dim top As Integer

				' Finds the first clip region of kind 3 that belongs to this slot's cell, and its
				' index picks the region below.
				For index = 1 To ClipRegionHelpers.RegionCount
					If ClipRegionHelpers.RegionKinds(index) = 3 AndAlso ClipRegionHelpers.RegionCells(index) = cellIndex Then
						Exit For
					End If
				Next

				If kind = 1 Then
					' Cloned, so translating each copy into panel-local coordinates leaves the
					' shared region in ClipRegionHelpers unchanged.
					videoRegion = ClipRegionHelpers.Regions(index).Clone()
					barRegion = ClipRegionHelpers.Regions(index).Clone()

					videoRegion.Translate(-videoBounds.Left, -videoBounds.Top)
					barRegion.Translate(-barBounds.Left, -barBounds.Top)
				End If
				If kind = 2 Then
					' A new Region has no limits, so page-hosted players are not clipped.
					videoRegion = New Region
					barRegion = New Region
				End If

				left = PagePanel.Left
				top = PagePanel.Top

				' The cell bounds are relative to PagePanel, so they are moved into the form's
				' coordinates.
				videoBounds.Offset(left, top)
				barBounds.Offset(left, top)

				Panels(slot).Bounds = videoBounds
				Panels(slot).Region = videoRegion

				If mode = 1 Then
					Players(slot).uiMode = "none"
					' The player sits at (0,0) inside its panel and fills the video area, because
					' the panel already carries the form offset.
					Players(slot).Bounds = New Rectangle(0, 0, videoBounds.Width, videoBounds.Height)

					Players(slot).stretchToFit = True
					Players(slot).settings.autoStart = False
					Players(slot).settings.setMode("autoRewind", False)

					Players(slot).enableContextMenu = False
					Players(slot).URL = MediaUrls(slot)

					' Seeks to the cell's start position, and autoStart is off, so the clip waits
					' there.
					Players(slot).Ctlcontrols.currentPosition = CellTable.Cells(cellIndex).StartPosition

				End If

				If mode = 2 OrElse mode = 3 Then
					Players(slot).Bounds = New Rectangle(0, 0, videoBounds.Width, videoBounds.Height)
				End If

				Groups(slot).Bounds = barBounds
				Groups(slot).Region = barRegion

				Groups(slot).Bar.Width = barBounds.Width

				' The bar buttons, labels and track are laid out only after the bar width is set
				' to the new bar bounds.
				Groups(slot).LayoutButtons()
				Groups(slot).LayoutLabels()
				Groups(slot).LayoutTrack()
				Groups(slot).UpdateState()

				' Page-hosted slots are raised above the other controls so the page does not cover
				' them.
				If kind = 2 Then
					Panels(slot).BringToFront()
					Groups(slot).BringToFront()
				End If

			End If

		Next slot

	End Sub

	''' <summary>
	''' Each flag turns on one part of the refresh: slot texts and buttons, the caption, or marking
	''' ClipRegionHelpers dirty.
	''' </summary>
	Friend Sub UpdateCaptions(ByVal refreshTexts As Boolean, ByVal refreshLayout As Boolean, ByVal refreshCaption As Boolean, ByVal markChanged As Boolean)
		Dim hasLabel As Boolean
		Dim counter As Integer = WindowSettings.CaptionIndex
		Dim captionKind As Integer

		WindowSettings.CaptionIndex = counter + 1

		Dim cell As Integer = ClipRegionHelpers.CurrentCell
		Dim cellKind As Integer = ClipRegionHelpers.CurrentKind

		If refreshTexts Then
			hasLabel = (cellKind = 1 Or cellKind = 2)
			Dim labelSlot, textIndex As Integer
			Dim styles() As TextRenderModule.ControlStyle = RichTextDefaults.Styles
			Dim styleIndex As Integer = EditorState.CurrentStyle

			' With no current cell and a style whose DividerY is 2, all five slot texts are taken
			' from that style's tooltips.
			If cell = 0 AndAlso styles(styleIndex).DividerY = 2 Then
				For textIndex = 1 To 5
					SlotTexts(textIndex) = styles(styleIndex).Tooltips(textIndex)
				Next
			End If

			If cell <> 0 Then
				If hasLabel Then
					labelSlot = ClipRegionHelpers.LabelSlots(cell)
					SlotTexts(1) = styles(styleIndex).Values(labelSlot)
				End If
			End If

			' For a current cell that is not kind 1 or 2, the first slot text is cleared so no
			' stale label stays.
			If cell <> 0 AndAlso Not hasLabel Then
				SlotTexts(1) = ""
			End If

			ApplySlotTexts()
			UpdateSlotButtons()
		End If

		' Kind 3 cells choose the caption from the cell mode (mode 2 gives the primary caption,
		' anything else the secondary), and kind 4 with cell -1 falls back to the secondary; when
		' no branch applies captionKind stays 0 and CurrentCaption is left unchanged.
		If refreshCaption Then
			If cellKind = 1 OrElse cellKind = 2 Then
				captionKind = ClipRegionHelpers.CaptionKinds(cell)
			End If
			If cellKind = 3 Then
				If ClipRegionHelpers.CellModes(cell) = 2 Then
					captionKind = 1
				Else
					captionKind = 2
				End If
			End If
			If cellKind = 4 Then
				If cell <> -1 Then
					captionKind = ClipRegionHelpers.CaptionKinds(cell)
				Else
					captionKind = 2
				End If
			End If

			If captionKind = 1 Then
				CurrentCaption = PrimaryCaption.Build()
			End If
			If captionKind = 2 Then
				CurrentCaption = SecondaryCaption.Build()
			End If

			' The high-resolution tick count is stored in LastTicks just before the caption is
			' shown.
			HighResTimer.QueryCounter(LastTicks)
			ShowCaption()
		End If

		If markChanged Then
			ClipRegionHelpers.IsDirty = True
		End If
	End Sub

	''' <summary>
	''' Rewrites value in place: kinds 1 and 2 swap spaces for fixed tokens, kind 3 trims, and every
	''' kind then maps look-alike symbols to single forms.
	''' </summary>
	Friend Sub NormalizeText(ByVal kind As Integer, ByRef value As String)

		Dim counter As Integer = Counters.Calls
		Dim text As String
		Dim factor As Single = ScaleTracker.Value

		Counters.Calls = counter + 1
		ScaleTracker.Value = factor + 1.0!
		WindowSettings.CaptionIndex = counter + CInt(factor)

		text = value

		If kind = 1 Then
			text = text.Replace(" ", "vwkbcice")
		End If

		If kind = 2 Then
			text = text.Replace(" ", "wcwhmtuxr")
		End If

		If kind = 3 Then
			' One non-overlapping pass: four inner spaces become two, and only an exact pair
			' becomes one.
			text = text.Trim().Replace("  ", " ")
		End If

		' Look-alike characters are mapped to one form each: element sign, minus sign to hyphen,
		' minus-plus to plus-minus, division slash to solidus, and Greek mu to the micro sign.
		text = text.Replace("∈"c, "∊"c)
		text = text.Replace("−", "-")
		text = text.Replace("∓"c, "±"c)
		text = text.Replace("∕", "/")
		text = text.Replace("μ"c, "µ"c)
		text = text.Replace("μ"c, "µ"c)

		If kind = 1 Then
			text = text.Replace("nonesiste", "∄")
		End If

		value = text

	End Sub


	Friend Sub ReplayGroupButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplayGroupButton.Click

		Dim counter As Integer = DocumentExportOptions.ExportedPages
		Dim factor As Single = StatusFormat.Weight

		DocumentExportOptions.ExportedPages = counter + 1
		StatusFormat.Weight = factor + 1.0!

		' A replay request is ignored while any player is playing.
		If IsAnyPlaying() Then Exit Sub

		GroupReplay.Start()

	End Sub


	Friend Sub ForceRefresh()

		Dim counter As Integer = ClosingCounter.Count
		Dim factor As Single = Counters.Scale

		ClosingCounter.Count = counter + 1
		Counters.Scale = factor + 1.0!
		PrintLayout.CopyCount = counter + CInt(factor)
		' The flag is set before Invalidate so the paint that follows sees the request.
		NeedsRefresh = True

		Me.Invalidate()

	End Sub

	''' <summary>
	''' Every PollTimer tick re-evaluates the idle state.
	''' </summary>
	Friend Sub OnIdleTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PollTimer.Tick

		Dim counter As Integer = DeviceSettings.LastElapsed

		DeviceSettings.LastElapsed = counter + 1

		UpdateIdleState()

	End Sub

	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

		Dim statusBounds, sideBounds As System.Drawing.Rectangle
		Dim command As Integer
		Dim mainBounds As System.Drawing.Rectangle
		Dim state As System.Windows.Forms.FormWindowState
		Dim msg As Integer = m.Msg

		state = Me.WindowState

		'WM_SYSCOMMAND
		If msg = 274 Then
			' The low four bits of a system command are masked off as Win32 requires, leaving
			' values such as 61440 (SC_SIZE) and 61456 (SC_MOVE).
			command = m.WParam.ToInt32() And &HFFF0

			'SC_SIZE, SC_MOVE
			If command = 61440 Or command = 61456 Then
				LastSysCommand = command
			End If

			'SC_MINIMIZE
			If command = 61472 Then
				' Exit Sub skips MyBase.WndProc, so the default minimize never runs and the helper
				' takes its place; maximize and restore-from-maximized below do the same.
				CellRenderer2.OnMinimize()
				Exit Sub
			End If

			'SC_MAXIMIZE
			If command = 61488 Then
				StringTable.SetDefaultMode()
				Exit Sub
			End If

			'SC_RESTORE
			If command = 61728 AndAlso state = System.Windows.Forms.FormWindowState.Maximized Then
				RestoreHandler.FromMaximized()
				Exit Sub
			End If

			' Restore from a minimized window does pass on to the default handling after the
			' helper runs and redraw is locked.
			If command = 61728 AndAlso state = System.Windows.Forms.FormWindowState.Minimized Then

				MinimizeHelper.Restore()
				RedrawLock.SetEnabled(False)

				' A pending view restore is done once, on this restore only, and then marks the
				' form as refreshing.
				If RestoreOnActivate Then
					RestoreOnActivate = False
					ViewRestorer.Restore()
					IsRefreshing = True
				End If

			End If

		End If

		'WM_ENTERSIZEMOVE
		If msg = 561 Then
			' While the window is dragged or sized, panels are hidden unless the view is docked.
			SizeMoveHelper.BeginSizeMove()

			If Not ViewOptions.IsDocked Then
				PanelHider.HidePanels(True, True, True)
			End If

		End If

		'WM_EXITSIZEMOVE
		If msg = 562 Then

			' After a move the overlay form follows the window, and after a resize the layout is
			' redone only if the overlay size no longer matches the form.
			If LastSysCommand = 61456 Then
				AudioInterop.OverlayForm.Location = Me.DesktopLocation
			End If

			If LastSysCommand = 61440 Then
				If Not AudioInterop.OverlayForm.Size = Me.Size Then
					UpdateFrame()
					ResizeToFit(1, 1)
					WindowHelpers.RefreshLayout()
					Me.Invalidate()

					If ViewOptions.IsDocked Then
						' When docked, the form and page bounds are split into main, status and
						' side rectangles, and each host gets its share.
						MiscUtilities.ComputeFormBounds(Me, PagePanel.Bounds, mainBounds, statusBounds, sideBounds)
						ProjectInfo.Viewer.ApplyBounds(mainBounds)
						ChartHost.Chart.Redraw()
						DisplaySettings.Window.Bounds = mainBounds
						StatusHost.Panel.Bounds = statusBounds
						ExportOptions.Host.Bounds = sideBounds
					End If
				End If
			End If
			' The stored command is cleared so a later WM_EXITSIZEMOVE with no new system command
			' changes nothing, and redraw is unlocked.
			LastSysCommand = 0
			RedrawLock.SetEnabled(True)
		End If

		MyBase.WndProc(m)

	End Sub


End Class
