' Handles the form's interaction with a row list, four toolbars and a hover panel: timer-polled
' hover pictures, mouse and keyboard selection with scroll adjustment, toolbar button image states
' and blinking, a one-time status message, and first-time layout setup. Rows are numbered from 1
' to pageCount, each itemHeight pixels tall, and itemIds maps a row to its item id.
' HandleMouseSelection keeps lastHitIndex between calls to detect when the pointer enters, leaves
' or changes row. ShowStatusMessage sets blinkButton, blinkImageIndex and blinkPhase, which
' OnBlinkTick then reads. ClearControlHover and DrawPreviewImage share previewImage.
Option Strict Off
Option Explicit On

Partial Friend Class PagedToolbarForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' mouseX and mouseY must be in the same client coordinates as the Bounds of the controls in
	''' controlList, which are relative to their parent.
	''' </summary>
	Friend Sub HoverControlAt(ByVal controlList As System.Windows.Forms.Control.ControlCollection, ByVal mouseX As Integer, ByVal mouseY As Integer)
		
		Dim previewMode As Integer = PreviewSettings.Mode
		Dim ctl As System.Windows.Forms.Control
		
		' Hidden controls are skipped, and the first control in collection order whose bounds
		' contain the point wins, so with overlapping controls the earlier one in the collection
		' gets the tip.
		For	Each ctl In controlList
			
			If ctl.Visible Then
				If ctl.Bounds.Contains(mouseX, mouseY) Then
					
					ShowControlTip(ctl)
					Exit Sub
					
				End If
			End If
		Next ctl
		
		' Reached only when no visible control contains the point, so leaving every control clears
		' the hover panel.
		ClearControlHover()
		
	End Sub
	
	''' <summary>
	''' Clears the hover panel: the control picture ShowControlTip set and the row tip.
	''' </summary>
	Friend Sub ClearControlHover()
		' previewImage is set to Nothing after Dispose so that DrawPreviewImage, which exits when
		' it is Nothing, never draws a disposed image; calling this twice is harmless.
		If previewImage IsNot Nothing Then previewImage.Dispose() : previewImage = Nothing
		PlainLabel.Visible = False
		HoverLabelC.Invalidate()
	End Sub
	
	Friend Sub StartAnimationTimer()
		
		Dim refreshCount As Integer = DisplaySettings.RefreshCount
		Dim noise As Single = NoiseSettings.NoiseLevel
		
		DisplaySettings.RefreshCount = refreshCount + 1
		
		If ClipRegionHelpers.Suspended Then
			Exit Sub
		End If
		' At most one timer is created; later calls return here, and so does any call while
		' ClipRegionHelpers.Suspended is True.
		If Not animationTimer Is Nothing Then Exit Sub
		
		' The timer ticks every 300 ms once enabled.
		animationTimer = New System.Windows.Forms.Timer
		animationTimer.Interval = 300
		animationTimer.Enabled = True
		
	End Sub
	
	
	Friend Sub AdvanceFrame()
		
		Dim total As Integer = ImageCounter.Total
		Dim ratio As Single = frameTick.Ratio
		
		ImageCounter.Total = total + 1
		
	End Sub
	
	Friend Sub UpdateButtonImage(ByVal button As System.Windows.Forms.ToolBarButton, ByVal baseIndex As Integer)
		
		Dim usage As Integer = UsageCounter.Count
		Dim factor As Single = ScaleState.Factor
		
		UsageCounter.Count = usage + 1
		ScaleState.Factor = factor + 1
		
		
		Counter.PageCount = usage + factor
		
		Dim newIndex As Integer
		
		' Image slots run from baseIndex upward. For a normal button, enabled uses baseIndex and
		' disabled uses baseIndex + 1.
		If button.Style <> System.Windows.Forms.ToolBarButtonStyle.ToggleButton Then
			If button.Enabled Then
				newIndex = baseIndex
			Else
				newIndex = baseIndex + 1
			End If
		End If
		
		' A toggle button uses three slots. Enabled and not pushed uses baseIndex, enabled and
		' pushed uses baseIndex + 1, and disabled uses baseIndex + 2 whatever Pushed is. For
		' example, baseIndex 6 on a disabled toggle gives 8.
		If button.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton Then
			If button.Enabled Then
				If Not button.Pushed Then
					newIndex = baseIndex
				Else
					newIndex = baseIndex + 1
				End If
			End If
			
			If button.Enabled = False Then
				newIndex = baseIndex + 2
			End If
		End If
		
		' The index is written only when it differs, so repeated calls with an unchanged state
		' leave the button untouched.
		If button.ImageIndex <> newIndex Then
			button.ImageIndex = newIndex
		End If
		
	End Sub
	
	Friend Sub CreateCenterMarker()
		
		Dim calls As Integer = CallCounter.Calls
		Dim center As System.Drawing.Point
		Dim markerBounds As System.Drawing.Rectangle
		Dim centerX As Integer
		Dim centerY As Integer
		Dim ratio As Single = SecureStreamState.ProgressRatio
		
		' The marker is kept hidden while it is parented, sized and positioned, and is shown only
		' once it is in place.
		replacementControl = New ActionControl
		replacementControl.Visible = False
		
		replacementControl.Parent = Me
		markerBounds = ThirdButton.Bounds
		
		' The centre uses integer division. Bounds with Left 100 and Width 75 give centerX = 100 +
		' 37 = 137.
		centerX = markerBounds.Left + markerBounds.Width \ 2
		centerY = markerBounds.Top + markerBounds.Height \ 2
		
		center = New System.Drawing.Point(centerX, centerY)
		' A 1x1 marker at the centre of ThirdButton. It takes SecondaryButton's anchor and tab
		' index, so it must be created before that button is disposed.
		replacementControl.Bounds = New System.Drawing.Rectangle(center, New System.Drawing.Size(1, 1))
		
		replacementControl.Anchor = SecondaryButton.Anchor
		replacementControl.TabIndex = SecondaryButton.TabIndex
		' SendToBack places the 1x1 marker behind its sibling controls.
		replacementControl.SendToBack()
		replacementControl.Visible = True
		
		' After this point SecondaryButton is Nothing, so any code that reads it has to run before
		' this method.
		SecondaryButton.Dispose()
		SecondaryButton = Nothing
		
		
	End Sub
	
	Friend Sub HandleTimerTick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
		
		Dim passes As Integer = LayoutCounter.Passes
		Dim threshold As Single = BufferConfig.Threshold
		
		' Each tick shows the hover picture of the control under the pointer.
		Dim pointer As System.Drawing.Point = PointToClient(System.Windows.Forms.Cursor.Position)
		' Cursor.Position is in screen coordinates. PointToClient converts it to form client
		' coordinates, which matches the Bounds of the form's direct children in Controls.
		HoverControlAt(Controls, pointer.X, pointer.Y)
		
		
	End Sub
	
	Friend Sub ScrollToItem(ByVal itemId As Integer)
		
		Dim targetIndex As Integer
		Dim lastPixel As Integer
		Dim copies As Integer = PrintLayout.CopyCount
		Dim lastVisibleRow As Integer
		Dim bottomPixel As Integer
		
		Dim factor As Single = ScaleState.Factor
		
		PrintLayout.CopyCount = copies + 1
		Dim newValue As Integer
		Dim firstVisibleRow As Integer
		Dim row As Integer
		
		Dim topPixel As Integer = PrimaryScrollBar.Value
		
		bottomPixel = PrimaryScrollBar.Value + ContentPanel.ClientRectangle.Height - 1
		
		' Row r covers pixels (r-1)*itemHeight through r*itemHeight-1. With itemHeight 20, scroll
		' value 50 and panel height 100, topPixel 50 gives row 3 and bottomPixel 149 gives row 8,
		' and both may be only partly visible.
		firstVisibleRow = topPixel \ itemHeight + 1
		lastVisibleRow = bottomPixel \ itemHeight + 1
		
		If lastVisibleRow > pageCount Then
			lastVisibleRow = pageCount
		End If
		
		' This is a linear search over rows 1 to pageCount. If no row holds itemId, targetIndex
		' stays 0, newValue becomes -itemHeight, and the clamp below scrolls to Minimum.
		For row = 1 To pageCount
			
			If itemIds(row) = itemId Then
				targetIndex = row
				Exit For
			End If
		Next row
		
		' The tests use <= and >=, so a target on the first or last visible row, which may be only
		' partly shown, also causes a scroll. If firstVisibleRow equals lastVisibleRow, both
		' branches run and the second one's value is kept.
		If targetIndex <= firstVisibleRow Or targetIndex >= lastVisibleRow Then
			
			If targetIndex <= firstVisibleRow Then
				newValue = itemHeight * (targetIndex - 1)
			End If
			
			If targetIndex >= lastVisibleRow Then
				' The target lands where lastVisibleRow was. With first 3, last 8 and target 10,
				' newValue = 20 * (9 - 5) = 80, so rows 5 to 10 become visible.
				newValue = itemHeight * (targetIndex - 1 - (lastVisibleRow - firstVisibleRow))
			End If
			
			With PrimaryScrollBar
				
				If newValue < .Minimum Then
					newValue = .Minimum
				End If
				
				' Maximum - LargeChange + 1 is the highest Value a user can reach by scrolling, so
				' the scroll bar never stops past the last full page.
				If newValue > .Maximum - .LargeChange + 1 Then
					newValue = .Maximum - .LargeChange + 1
				End If
				
				.Value = newValue
				
			End With
			
		End If
		
		' lastPixel is the bottom pixel row of the target. Continuing the example, row 10 ends at
		' 199 while the view ends at 80 + 99 = 179, so one more itemHeight step brings Value to
		' 100. Only one extra step is taken.
		lastPixel = ((targetIndex - 1) * itemHeight) + (itemHeight - 1)
		
		If lastPixel > PrimaryScrollBar.Value + ContentPanel.ClientRectangle.Height - 1 Then
			
			With PrimaryScrollBar
				newValue = .Value + itemHeight
				If newValue > .Maximum - .LargeChange + 1 Then
					newValue = .Maximum - .LargeChange + 1
				End If
				.Value = newValue
			End With
			
		End If
		
	End Sub
	
	Friend Sub OnBlinkTick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles BlinkTimer.Tick
		
		Dim calls As Integer = CallCounter.Calls
		
		CallCounter.Calls = calls + 1
		
		' The button alternates between blinkImageIndex in phase 1 and image 12 in phase 2. Any
		' other blinkPhase value leaves the button unchanged, and blinkButton must already be set
		' whenever blinkPhase is 1 or 2.
		If blinkPhase = 1 Then
			
			blinkButton.ImageIndex = blinkImageIndex
			blinkPhase = 2
			Exit Sub
			
		End If
		
		If blinkPhase = 2 Then
			
			blinkButton.ImageIndex = 12
			blinkPhase = 1
			Exit Sub
			
		End If
		
	End Sub
	
	Friend Sub CenterToolBars()
		
		Dim passes As Integer = LayoutCounter.Passes
		Dim toolBars() As System.Windows.Forms.ToolBar
		
		LayoutCounter.Passes = passes + 1
		
		ReDim toolBars(3)
		
		With Me
			
			toolBars(0) = SecondaryToolBar
			toolBars(1) = MainToolBar
			toolBars(2) = thirdToolBar
			toolBars(3) = fourthToolBar
			
			' Each bar's Width is read after NormalizeToolBars has run on all four bars.
			WindowHelpers.NormalizeToolBars(toolBars)
			
			' Each bar is centred over its caption label. A label at Left 10 and Width 100 with a
			' bar of Width 60 gives Left = 10 + 20 = 30. A bar wider than its label gets a
			' negative offset and overhangs the label on both sides.
			SecondaryToolBar.Left = FirstCaptionLabel.Left + (FirstCaptionLabel.Width - SecondaryToolBar.Width) \ 2
			MainToolBar.Left = SecondCaptionLabel.Left + (SecondCaptionLabel.Width - MainToolBar.Width) \ 2
			thirdToolBar.Left = ThirdCaptionLabel.Left + (ThirdCaptionLabel.Width - thirdToolBar.Width) \ 2
			fourthToolBar.Left = FourthCaptionLabel.Left + (FourthCaptionLabel.Width - fourthToolBar.Width) \ 2
			
		End With
	End Sub
	
	Friend Sub HandleMouseHover(ByVal buttons As System.Windows.Forms.MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer)
		
		Dim exported As Integer = DocumentExportOptions.ExportedPages
		Dim scaleFactor As Single = NumericDefaults.ScaleFactor
		
		DocumentExportOptions.ExportedPages = exported + 1
		
		NumericDefaults.ScaleFactor = scaleFactor + 1
		
		If mouseX > listWidth - 1 Then
			Exit Sub
		End If
		
	End Sub
	
	Friend Sub HandleNavigationKey(ByVal keyCode As System.Windows.Forms.Keys)
		
		Dim targetIndex As Integer
		Dim total As Integer = ImageCounter.Total
		Dim pointY As Integer
		Dim ratio As Single = SecureStreamState.ProgressRatio
		
		ImageCounter.Total = total + 1
		SecureStreamState.ProgressRatio = ratio + 1
		
		ClosingCounter.Total = total + ratio
		
		' Home and PageUp go to row 1, and End and PageDown go to row pageCount. For any key not
		' handled here, targetIndex stays 0, so itemIds(0) is what gets selected.
		If keyCode = System.Windows.Forms.Keys.Home Or keyCode = System.Windows.Forms.Keys.Prior Then
			targetIndex = 1
		End If
		
		If keyCode = System.Windows.Forms.Keys.End Or keyCode = System.Windows.Forms.Keys.Next Then
			targetIndex = pageCount
		End If
		
		Dim pointX As Integer
		Dim screenPoint As System.Drawing.Point
		Dim selectedIndex As Integer
		
		If keyCode = System.Windows.Forms.Keys.Up Or keyCode = System.Windows.Forms.Keys.Left Or keyCode = System.Windows.Forms.Keys.Down Or keyCode = System.Windows.Forms.Keys.Right Then
			
			GetSelectedIndex(selectedIndex)
			
			' With no current selection, any arrow key goes to row 1. Otherwise the row moves by
			' one and is clamped to the range 1 to pageCount.
			If selectedIndex = -1 Then
				targetIndex = 1
			End If
			If selectedIndex <> -1 Then
				If keyCode = System.Windows.Forms.Keys.Up Or keyCode = System.Windows.Forms.Keys.Left Then
					targetIndex = selectedIndex - 1
					If targetIndex < 1 Then targetIndex = 1
				End If
				
				If keyCode = System.Windows.Forms.Keys.Down Or keyCode = System.Windows.Forms.Keys.Right Then
					targetIndex = selectedIndex + 1
					If targetIndex > pageCount Then
						targetIndex = pageCount
					End If
				End If
			End If
		End If
		
		SelectItem(True, itemIds(targetIndex), False, False)
		
		pointX = ContentPanel.ClientRectangle.Width \ 2
		' This is the centre of the target row in ContentPanel client coordinates. With itemHeight
		' 20, row 4 and scroll value 30, pointY = 60 - 30 + 10 = 40.
		pointY = (targetIndex - 1) * itemHeight - PrimaryScrollBar.Value + itemHeight \ 2
		
		With ContentPanel
			screenPoint = .PointToScreen(New System.Drawing.Point(pointX, pointY))
			' If the pointer is already on that spot, it is moved one pixel away and back so the
			' system still registers a pointer move at the row. At x = 0 it is nudged right, since
			' it cannot go left of the panel; otherwise it is nudged left.
			If System.Windows.Forms.Cursor.Position = screenPoint Then
				If pointX = 0 Then
					screenPoint.Offset(1, 0)
					System.Windows.Forms.Cursor.Position = screenPoint
					screenPoint.Offset(-1, 0)
					System.Windows.Forms.Cursor.Position = screenPoint
				End If
			End If
			If System.Windows.Forms.Cursor.Position = screenPoint Then
				If pointX > 0 Then
					screenPoint.Offset(-1, 0)
					System.Windows.Forms.Cursor.Position = screenPoint
					screenPoint.Offset(1, 0)
					System.Windows.Forms.Cursor.Position = screenPoint
				End If
			End If
			If Not System.Windows.Forms.Cursor.Position = screenPoint Then
				System.Windows.Forms.Cursor.Position = screenPoint
			End If
		End With
	End Sub
	
	Friend Sub HandleMouseSelection(ByVal buttons As System.Windows.Forms.MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer)
		
		Dim hitIndex As Integer
		Dim depth As Integer = DepthCounter.Level
		' A point at or right of listWidth is outside the list. There, the only possible action is
		' clearing the hover when AutoPlay is on, and lastHitIndex keeps its old value.
		If mouseX > listWidth - 1 Then
			If PlaybackOptions.AutoPlay = True Then
				ClearControlHover()
				Exit Sub
			End If
		Else
			
			' When ClipRegionHelpers.ActiveIndex is set but HoverIndex is -1, the method returns
			' before hit-testing, so lastHitIndex is not updated.
			If ClipRegionHelpers.ActiveIndex <> -1 Then
				If ClipRegionHelpers.HoverIndex = -1 Then
					Exit Sub
				End If
			End If
			
			HitTestItem(mouseX, mouseY, hitIndex)
			
			Dim previousIndex As Integer = lastHitIndex
			Dim currentIndex As Integer = hitIndex
			' lastHitIndex is stored before the checks below, so the next call compares against
			' this hit even when this call returns early.
			lastHitIndex = hitIndex
			
			' The four blocks cover the transitions from the previous hit to the current one,
			' where -1 means no row. None to none does nothing. None to a row, a row to none, and
			' a row to a different row each call SelectItem(False, 0, False, False). Leaving a row
			' or changing row also clears the hover when AutoPlay is on.
			If previousIndex = -1 Then
				If currentIndex = -1 Then
					Exit Sub
				End If
			End If
			
			If previousIndex = -1 Then
				If currentIndex <> -1 Then
					SelectItem(False, 0, False, False)
					Exit Sub
				End If
			End If
			
			If previousIndex <> -1 Then
				If currentIndex = -1 Then
					SelectItem(False, 0, False, False)
					If PlaybackOptions.AutoPlay = True Then
						ClearControlHover()
					End If
					Exit Sub
				End If
			End If
			
			If previousIndex <> -1 Then
				If currentIndex <> -1 Then
					' Staying on the same row does nothing.
					If previousIndex <> currentIndex Then
						SelectItem(False, 0, False, False)
						If PlaybackOptions.AutoPlay = True Then
							ClearControlHover()
						End If
					End If
				End If
			End If
			
		End If
	End Sub
	
	Friend Sub ShowStatusMessage()
		
		Dim checkedCount As Integer
		Dim title As String
		Dim wasNotified As Boolean
		Dim windowCount As Integer = WindowState2.Count
		
		' CountCheckedItems returns checkedCount through its ByRef argument.
		CellRenderer.CountCheckedItems(checkedCount)
		
		' Notices are considered only when checkedCount equals PixelCount.
		If checkedCount = ClipRegionHelpers.PixelCount Then
			
			' Each active slot's notified flag is read and then set to True, so the box appears at
			' most once per slot. When several slots are active, wasNotified ends up holding the
			' flag of the last active slot in this order.
			If FileTypeExtensions.FileExtensions = True Then
				wasNotified = firstSlotNotified
				firstSlotNotified = True
			End If
			
			If SecondSlot.Active = True Then
				wasNotified = secondSlotNotified
				secondSlotNotified = True
			End If
			
			If BitmapCache.Active = True Then
				wasNotified = thirdSlotNotified
				thirdSlotNotified = True
			End If
			
			If FourthSlot.Active = True Then
				wasNotified = fourthSlotNotified
				fourthSlotNotified = True
			End If
			
			If wasNotified = False Then
				
				Dim message As String
				Dim detail As String
				Dim style As MsgBoxStyle
				Dim statusKind As Integer
				Dim flags() As Boolean = OptionFlags.Values
				Dim firstCheck As Integer = 42
				Dim found As Boolean
				Dim status As String
				
				' The title comes from the first active slot in this order, and firstCheck is set
				' to 42 through 45 to match. If no slot is active, firstCheck stays 42.
				If FileTypeExtensions.FileExtensions = True Then
					title = firstSlotTitle
				ElseIf SecondSlot.Active = True Then
					title = secondSlotTitle
					firstCheck = 43
				ElseIf BitmapCache.Active = True Then
					title = thirdSlotTitle
					firstCheck = 44
				ElseIf FourthSlot.Active = True Then
					title = fourthSlotTitle
					firstCheck = 45
				End If
				
				' Flags are scanned from firstCheck upward, and the first True one among 42, 43
				' and 44 wins. For example, SecondSlot gives firstCheck 43, so flags(42) is
				' ignored. FourthSlot gives 45, so no flag is checked and found stays False. flags
				' must have at least 45 entries.
				If firstCheck <= 42 AndAlso flags(42) = True Then
					status = secondStatusText
					detail = waitingDetail
					statusKind = 2
					found = True
				ElseIf firstCheck <= 43 AndAlso flags(43) = True Then
					status = thirdStatusText
					detail = waitingDetail
					statusKind = 3
					found = True
				ElseIf firstCheck <= 44 AndAlso flags(44) = True Then
					status = fourthStatusText
					detail = waitingDetail
					statusKind = 4
					found = True
				End If
				
				'check diferent status
				If found = True Then
					' Flag k maps to statusKind k - 40 and to blink image index 3 * (k - 41). For
					' example, flag 43 gives statusKind 3, thirdToolBar and image 6.
					If statusKind = 2 Then
						activeToolBar = MainToolBar
						blinkButton = MainToolBarButton
						blinkImageIndex = 3
					End If
					
					If statusKind = 3 Then
						activeToolBar = thirdToolBar
						blinkButton = thirdToolBarButton
						blinkImageIndex = 6
					End If
					
					If statusKind = 4 Then
						activeToolBar = fourthToolBar
						blinkButton = fourthToolBarButton
						blinkImageIndex = 9
					End If
					
					' blinkPhase starts at 2, so OnBlinkTick's first tick shows image 12 and the
					' next one shows blinkImageIndex.
					blinkPhase = 2
					StartBlinking()
				Else
					' A slot counts as not ready if, for any flag set among 41, 42 and 43, its
					' matching readiness entry is False. The first failure ends the loop.
					Dim allReady As Boolean = True
					Dim slot As Integer
					For slot = 1 To ClipRegionHelpers.PixelCount
						If flags(41) AndAlso ClipRegionHelpers.FirstReady(slot) = False Then
							allReady = False
							Exit For
						End If
						If flags(42) AndAlso ClipRegionHelpers.SecondReady(slot) = False Then
							allReady = False
							Exit For
						End If
						If flags(43) AndAlso ClipRegionHelpers.ThirdReady(slot) = False Then
							allReady = False
							Exit For
						End If
					Next slot
					If allReady = True Then
						status = allReadyText
					Else
						status = notReadyText
					End If
					detail = readyDetail
				End If
				
				'show messagebox
				message = title & vbNewLine & status & vbNewLine & detail
				' The message has three lines: title, status and detail.
				style = MsgBoxStyle.Information
				
				' MsgBox is modal, so MessageShown and LastTicks, which is measured in
				' 100-nanosecond ticks, are recorded only after the user dismisses it.
				MsgBox(message, style, Nothing)
				StatusState.MessageShown = True
				StatusClock.LastTicks = Now.Ticks
			End If
		End If
	End Sub
	
	
	Friend Sub ConfigureControls()
		
		Dim exported As Integer = DocumentExportOptions.ExportedPages
		Dim ratio As Single = SecureStreamState.ProgressRatio
		
		DocumentExportOptions.ExportedPages = exported + 1
		SecureStreamState.ProgressRatio = ratio + 1
		LayoutCounter.Passes = exported + ratio
		
		With Me
			Dim heightDelta As Integer
			Dim ctl As System.Windows.Forms.Control
			Dim index As Integer
			' Only a form without a control box is shrunk here.
			If .ControlBox = False Then
				' Shrinks the form so the space under ThirdButton equals the gap between ContentPanel
				' and ThirdButton.
				heightDelta = .ClientSize.Height - (ThirdButton.Bottom + ThirdButton.Top - ContentPanel.Bottom)
				
				' For example, with client height 400, ThirdButton at Top 350 and Bottom 375, and
				' ContentPanel.Bottom at 340, the gap is 10 and heightDelta is 400 - 385 = 15. The
				' client height becomes 385, which leaves 10 pixels below the button.
				.Height = .Height - heightDelta
			End If
			
			.MinimumSize = .Size
			
			ComputeItemHeight()
			
			.BackColor = ThemeColors.Background
			' With KeyPreview on, the form receives key events before the focused control does.
			.KeyPreview = True
			
			'set toolbar like a label.
			For index = 0 To .Controls.Count - 1
				ctl = .Controls(index)
				' The test matches the exact ToolBar type, so subclasses of ToolBar, and toolbars
				' nested inside other containers, keep their borders and AutoSize.
				If ctl.GetType Is GetType(System.Windows.Forms.ToolBar) Then
					With DirectCast(ctl, System.Windows.Forms.ToolBar)
						.BorderStyle = System.Windows.Forms.BorderStyle.None
						.AutoSize = False
					End With
				End If
			Next index
			
			'make the toolbar floating
			CenterToolBars()
			
			'clear all button text
			FirstCaptionLabel.Text = ""
			' Captions are cleared after CenterToolBars, which reads the labels' positions and
			' widths.
			SecondCaptionLabel.Text = ""
			ThirdCaptionLabel.Text = ""
			FourthCaptionLabel.Text = ""
			
			'put here because i liked it more
			InfoLabel.Top = InfoLabel.Top - 3
			
			Dim panelWidth As Integer
			panelWidth = SecondPanel.ClientRectangle.Width
			
			Dim panelHeight As Integer
			' HoverLabelC covers all of SecondPanel, HoverLabelB covers its top half and
			' HoverLabelA its bottom half. With an odd height such as 101, both halves are 50
			' pixels high and the last pixel row is covered only by HoverLabelC.
			panelHeight = SecondPanel.ClientRectangle.Height
			
			'*************** ALL LABELS
			'these labels are the true place where the image and the information will be shown
			HoverLabelC.BorderStyle = System.Windows.Forms.BorderStyle.None
			HoverLabelB.BorderStyle = System.Windows.Forms.BorderStyle.None
			HoverLabelA.BorderStyle = System.Windows.Forms.BorderStyle.None
			
			'this one is where the image is thrown
			HoverLabelC.Bounds = New System.Drawing.Rectangle(0, 0, panelWidth, panelHeight)
			
			'this one is where the information is thrown
			HoverLabelB.Bounds = New System.Drawing.Rectangle(0, 0, panelWidth, panelHeight \ 2)
			
			'this one sends the information near the button down.
			HoverLabelA.Bounds = New System.Drawing.Rectangle(0, panelHeight \ 2, panelWidth, panelHeight \ 2)
			
		End With
		
		'put TabStop to True for all the controls
		Dim child As System.Windows.Forms.Control
		' Only the direct children of the form and of ContentPanel get TabStop set; controls
		' nested deeper keep their own setting.
		For Each child In Me.Controls
			child.TabStop = True
		Next child
		
		For Each child In ContentPanel.Controls
			child.TabStop = True
		Next child
		
		'toolbars
		SecondaryToolBar.Anchor = System.Windows.Forms.AnchorStyles.Top
		' Anchoring to Top without Left or Right makes each control move by half of any width
		' change, so the centred toolbars and captions stay centred.
		MainToolBar.Anchor = System.Windows.Forms.AnchorStyles.Top
		thirdToolBar.Anchor = System.Windows.Forms.AnchorStyles.Top
		fourthToolBar.Anchor = System.Windows.Forms.AnchorStyles.Top
		
		FirstCaptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
		SecondCaptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
		ThirdCaptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
		FourthCaptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
		
		PaintLabelA.Anchor = System.Windows.Forms.AnchorStyles.Top
		PaintLabelB.Anchor = System.Windows.Forms.AnchorStyles.Top
		
		PaintLabelC.Anchor = System.Windows.Forms.AnchorStyles.Top
		PaintLabelD.Anchor = System.Windows.Forms.AnchorStyles.Top
		
		InfoLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
		
		'labels
		SecondPanel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		HoverLabelC.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		HoverLabelB.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		HoverLabelA.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		
		'buttons
		FourthButton.Anchor = System.Windows.Forms.AnchorStyles.Top
		ContentPanel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		
		ThirdButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		SecondaryButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		' SecondaryButton and replacementControl are both used here, so both must be non-Nothing
		' when this method runs.
		replacementControl.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		
		'Downloads the Form to have the newset sizes.
		'this will be the standard and default resizing
		NameUtils.PlaceForm(2, 4, Me, ClipRegionHelpers.PagedToolbarBounds)
		
		'Now let's resize the form and move it from the designer's (0, -10000) to its place
		Me.Size = ClipRegionHelpers.PagedToolbarBounds.Size
		' The form takes its size and position from PagedToolbarBounds, as filled in by PlaceForm,
		' before ResizeControls lays out the children for that size.
		Me.Location = ClipRegionHelpers.PagedToolbarBounds.Location
		
		'here is the fuction that will resize every control in the form.
		ResizeControls()
		
		ApplyFonts()
		RefreshModeLabels()
		
		'For these were Push Button the push button.
		If FileTypeExtensions.FileExtensions = True Then
			' Unlike ShowStatusMessage, which picks only the first active slot, every active slot
			' here gets its toolbar button pushed and its mode call made.
			SecondaryToolBarButton.Pushed = True
			AppWindowActions.ShowMainWindow(True, False)
		End If
		
		If SecondSlot.Active = True Then
			MainToolBarButton.Pushed = True
			AudioUtilities.EnterLayoutMode(True, False)
		End If
		
		If BitmapCache.Active = True Then
			thirdToolBarButton.Pushed = True
			ObjectMoveActions.SetMode(True, False)
		End If
		
		If FourthSlot.Active = True Then
			fourthToolBarButton.Pushed = True
			HandToolActions.SetMode(True, False)
		End If
		
	End Sub
	
	Friend Sub UpdateLayout()
		
		
		Dim windowCount As Integer = WindowState2.Count
		Dim scaleValue As Single = ScaleTracker.Scale
		
		WindowState2.Count = windowCount + 1
		ScaleTracker.Scale = scaleValue + 1
		
		Counter.PageCount = windowCount + scaleValue
		
		UpdatePageScrollBar()
		
		DrawPage()
		
	End Sub
	
	Friend Sub LoadSelectedFile()
		
		Dim openResult As Integer
		Dim windowCount As Integer = WindowState2.Count
		Dim offset As Single = ScaleTracker.Offset
		
		WindowState2.Count = windowCount + 1
		
		Dim picked As Boolean
		
		' PickFile reports through its ByRef arguments whether a file was picked and the path in
		' AudioInterop.SelectedPath. If nothing was picked, nothing else happens.
		FileDialogs.PickFile(openDialog, picked, AudioInterop.SelectedPath)
		
		If picked = True Then
			
			Frame.LookupItem(AudioInterop.SelectedPath, 1, DepthCounter.SelectedId)
			
			' Integer.MinValue from LookupItem means the path matched no item. The path is then
			' queued for import, SelectedPath is cleared and the page is not redrawn. A matched
			' item is opened, and an openResult of 0 also returns without calling DrawPage.
			If DepthCounter.SelectedId <> Integer.MinValue Then
				ItemStore.Open(DepthCounter.SelectedId, -1, -1, openResult)
				If openResult = 0 Then
					Exit Sub
				End If
			Else
				ImportQueue.Add(AudioInterop.SelectedPath)
				AudioInterop.SelectedPath = ""
				Exit Sub
			End If
			DrawPage()
		End If
	End Sub
	
	Friend Sub DrawPreviewImage(ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
		
		Dim pages As Integer = Counter.PageCount
		
		Counter.PageCount = pages + 1
		
		' This Paint handler draws nothing after ClearControlHover. Otherwise it draws
		' previewImage at the top-left corner, without fitting it to the control's size.
		If previewImage Is Nothing Then Exit Sub
		
		e.Graphics.DrawImage(previewImage, 0, 0)
		
	End Sub
End Class
