' Runs a print-layout form: it measures the printer's page and hardware margins, keeps each
' control's enabled state in line with the lock, edit and position state, and moves or resizes the
' layout inside fixed limits. On load it opens a preview window, swaps in replacement buttons and
' prepares printing, closing everything if that is cancelled. Mouse moves over the group boxes
' show a help icon for the control under the pointer, with a separate image for disabled controls.
' The preview is drawn either into an offscreen bitmap or straight onto the canvas graphics,
' shifted by the position and the hardware offsets.
Imports System.Drawing.Printing

Partial Class MainForm2
	Inherits System.Windows.Forms.Form

#Region "Printing"
	''' <summary>
	''' Only controls whose Parent is the control being painted get markers: CurrentControl is drawn
	''' in style 1 and LastControl in style 2, and both calls pass CurrentControl as the reference.
	''' </summary>
	Friend Sub PaintHandles(ByVal gr As Graphics, ByVal cnt As Control)
		If Not CurrentControl Is Nothing Then
			If CurrentControl.Parent Is cnt Then
				FocusPainter.Draw(1, gr, CurrentControl, CurrentControl)
			End If
		End If
		If Not LastControl Is Nothing Then
			If LastControl.Parent Is cnt Then
				FocusPainter.Draw(2, gr, LastControl, CurrentControl)
			End If
		End If
	End Sub
#End Region

#Region "Droppers"
	Friend Sub RefreshTimer_Tick() Handles RefreshTimer.Tick
		' The timer is stopped before panning so no tick can fire mid-step. It is only restarted
		' while PressedButton stays enabled.
		Me.RefreshTimer.Enabled = False
		RepeatPan(True)
		' If PressedButton is no longer enabled after the pan step, repeating stops and the button
		' is released instead of the timer being restarted.
		If Not Me.PressedButton.Enabled Then
			ReleaseToolbarButton()
			Exit Sub
		End If

		Me.RefreshTimer.Interval = LabelSpacing
		Me.RefreshTimer.Enabled = True
	End Sub

	Friend Sub CenterButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CenterButton.MouseUp
		' Invalidate followed by Update repaints the button at once rather than waiting for a
		' later paint message.
		Me.CenterButton.Invalidate()
		Me.CenterButton.Update()
	End Sub

	''' <summary>
	''' Maps each known control to a help image index; a control not in the list keeps index 0, the
	''' same image as TertiaryComboBox.
	''' </summary>
	Friend Sub ShowControlHelp(ByVal ctl As Control)
		Dim index As Integer
		If ctl Is TertiaryComboBox Then
			index = 0
		ElseIf ctl Is PrimaryComboBox Then
			index = 2
		ElseIf ctl Is QuaternaryComboBox Then
			index = 4
		ElseIf ctl Is SecondaryComboBox Then
			index = 6
		ElseIf ctl Is TertiaryRadioButton Then
			index = 8
		ElseIf ctl Is QuaternaryRadioButton Then
			index = 10
		ElseIf ctl Is PrimaryRadioButton Then
			index = DefaultTimeout
		ElseIf ctl Is SecondaryRadioButton Then
			index = SecondaryRadioIcon
		ElseIf ctl Is UnitLabel Then
			index = 16
		ElseIf ctl Is NoteLabel Then
			index = HoverDelay
		ElseIf ctl Is ValueLabel Then
			index = ValueLabelIcon
		ElseIf ctl Is CountLabel Then
			index = CountLabelIcon
		ElseIf ctl Is MoveLeftButton Then
			index = MoveLeftButtonIcon
		ElseIf ctl Is MoveUpButton Then
			index = MoveUpButtonIcon
		ElseIf ctl Is MoveRightButton Then
			index = MoveRightButtonIcon
		ElseIf ctl Is MoveDownButton Then
			index = LabelSpacing
		ElseIf ctl Is CenterButton Then
			index = CenterButtonIcon
		ElseIf ctl Is HintLabel2 Then
			index = HintLabel2Icon
		ElseIf ctl Is ShrinkButton Then
			index = ShrinkButtonIcon
		ElseIf ctl Is GrowButton Then
			index = GrowButtonIcon
		ElseIf ctl Is PageComboBox Then
			index = PageComboIcon
		ElseIf ctl Is PagePanel Then
			index = PagePanelIcon
		ElseIf ctl Is RulerPanel Then
			index = RulerPanelIcon
		ElseIf ctl Is OverlayPanel Then
			index = OverlayPanelIcon
		ElseIf ctl Is ApplyButton Then
			index = ApplyButtonIcon
		ElseIf ctl Is PrintButton Then
			index = PrintButtonIcon
		ElseIf ctl Is OkButton Then
			index = OkButtonIcon
		End If
		' Disabled controls use the next image, so a disabled PrimaryComboBox shows image 3
		' instead of 2.
		If Not ctl.Enabled Then
			index += 1
		End If
		IconOverlay.Instance.ShowIcon(ctl, 1, False, 47, index)
	End Sub

	Friend Sub HandleMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OverlayPanel.MouseDown
		' Coordinates are in OverlayPanel's client space.
		OnCanvasMouseDown(e.Button, e.X, e.Y)
	End Sub
#End Region

#Region "Metrics"
	''' <summary>
	''' The device context must be released with ReleaseHdc before the Graphics is disposed.
	''' </summary>
	Friend Sub CalculatePrintMetrics()
		Dim dpiX As Integer
		Dim dpiY As Integer
		Dim hdc As IntPtr
		Dim g As Graphics = GraphicsApi.CreateMeasurementGraphics(Document.PrinterSettings)
		dpiX = CInt(g.DpiX)
		dpiY = CInt(g.DpiY)
		hdc = g.GetHdc()
		PhysicalWidth = GraphicsApi.GetDeviceCaps(hdc, PhysicalWidthCap)
		PhysicalHeight = GraphicsApi.GetDeviceCaps(hdc, PhysicalHeightCap)
		PhysicalOffsetX = GraphicsApi.GetDeviceCaps(hdc, PhysicalOffsetXCap)
		PhysicalOffsetY = GraphicsApi.GetDeviceCaps(hdc, PhysicalOffsetYCap)
		PrintableWidth = GraphicsApi.GetDeviceCaps(hdc, 8)
		PrintableHeight = GraphicsApi.GetDeviceCaps(hdc, 10)
		' What remains of the page beyond the printable area and the left offset is the right
		' margin; for example, 5100 − 4800 − 150 = 150 device units.
		PhysicalRightMargin = PhysicalWidth - PrintableWidth - PhysicalOffsetX
		PhysicalBottomMargin = PhysicalHeight - PrintableHeight - PhysicalOffsetY
		' "/" divides as floating point, so offsets are scaled by MaximumZoom per inch of printer
		' resolution; if MaximumZoom were 100, a 150-unit offset at 600 dpi gives 25, and Fix plus
		' 6 gives 31 below.
		PageScale = PhysicalOffsetX * MaximumZoom / dpiX
		ScaleFactor = PhysicalOffsetY * MaximumZoom / dpiY
		' The right and bottom margins are scaled into MarginTop and MarginBottom.
		MarginTop = PhysicalRightMargin * MaximumZoom / dpiX
		MarginBottom = PhysicalBottomMargin * MaximumZoom / dpiY
		LeftOffset = CInt(Fix(PageScale)) + 6
		TopOffset = CInt(Fix(ScaleFactor)) + 6
		ColorIndex = CInt(Fix(MarginTop)) + 6
		DefaultZoom = CInt(Fix(MarginBottom)) + 6
		g.ReleaseHdc(hdc)
		g.Dispose()
		g = Nothing
	End Sub
#End Region

#Region "Enabling"
	Friend Sub UpdateButtonStates()
		Dim canUp As Boolean
		Dim canLeft As Boolean
		Dim canEdit As Boolean
		Dim canRight As Boolean
		Dim centerX As Integer
		Dim centerY As Integer
		Dim offCenter As Boolean
		' Every control is gated on notLocked, directly or through canEdit.
		Dim notLocked As Boolean = Not IsLocked
		canEdit = IsPrinting And Not IsDirty And notLocked
		' For example, with ChildWidthRatio 10, BodyWidth 200, PreviewLeft 50 and OffsetX 100, the
		' right edge 149 is below 209, so both canLeft and canRight are true.
		canLeft = PreviewLeft > ChildWidthRatio And notLocked
		canUp = TotalPages > ScrollOffset And notLocked
		canRight = PreviewLeft + OffsetX - 1 < ChildWidthRatio + BodyWidth - 1 And notLocked
		Dim canDown As Boolean = TotalPages + ColumnCount2 - 1 < ScrollOffset + BodyHeight - 1 And notLocked
		CenterPage(centerX, centerY)
		' And binds tighter than Or, so notLocked qualifies only the vertical test; CenterButton
		' still requires canEdit, which includes notLocked.
		offCenter = Not (PreviewLeft = centerX) Or Not (TotalPages = centerY) And notLocked
		' These are the same minimum width and height that ClampAndMove enforces.
		Dim canShrink As Boolean = OffsetX > MaximumZoom And ColumnCount2 > MinimumExtent And notLocked

		Me.TertiaryComboBox.Enabled = notLocked
		Me.PrimaryComboBox.Enabled = Me.PrimaryComboBox.Items.Count > 0 And notLocked
		Me.QuaternaryComboBox.Enabled = Me.QuaternaryComboBox.Items.Count > 0 And notLocked
		Me.SecondaryComboBox.Enabled = Me.SecondaryComboBox.Items.Count > 0 And notLocked
		' The labels copy their combo boxes' states, so they must be set after those combo boxes.
		Me.TitleLabel.Enabled = Me.TertiaryComboBox.Enabled
		Me.StatusLabel.Enabled = Me.PrimaryComboBox.Enabled
		Me.HintLabel.Enabled = Me.QuaternaryComboBox.Enabled
		Me.DescriptionLabel.Enabled = Me.SecondaryComboBox.Enabled
		Me.PrimaryGroupBox.Enabled = canEdit
		Me.TertiaryRadioButton.Enabled = canEdit And IsChecked
		Me.SecondaryGroupBox.Enabled = notLocked
		Me.LayoutGroup.Enabled = canEdit
		Me.MoveLeftButton.Enabled = canEdit And canLeft
		Me.MoveUpButton.Enabled = canEdit And canUp
		Me.MoveRightButton.Enabled = canEdit And canRight
		Me.MoveDownButton.Enabled = canEdit And canDown
		Me.CenterButton.Enabled = canEdit And offCenter
		Me.MarginGroup.Enabled = canEdit
		Me.ShrinkButton.Enabled = canEdit And canShrink
		' Growing needs room on at least one horizontal side and one vertical side.
		Me.GrowButton.Enabled = canEdit And (canLeft Or canRight) And (canUp Or canDown)
		Me.PageComboBox.Enabled = canEdit And Me.PageComboBox.Items.Count > 0
		Me.QuaternaryPanel.Enabled = notLocked
		Me.OverlayPanel.Enabled = notLocked
		Me.OkButton.Enabled = canEdit
		Me.PrintButton.Enabled = notLocked
		Me.Update()
	End Sub

	Friend Sub ApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
		Me.Close()
	End Sub
#End Region

#Region "Printing events"
	Friend Sub Document_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Document.EndPrint
	End Sub
#End Region

#Region "Mouse"
	Friend Sub FindControlAtPoint(ByVal controls As System.Windows.Forms.Control.ControlCollection, ByVal x As Integer, ByVal y As Integer)
		Dim ctl As Control
		For Each ctl In controls
			If ctl.Visible Then
				' Bounds are in the group box's client coordinates, the same as the mouse
				' position, and the first visible hit in collection order wins. With no hit, the
				' help icon is hidden.
				If ctl.Bounds.Contains(x, y) Then
					ShowControlHelp(ctl)
					Exit Sub
				End If
			End If
		Next
		' Reached only when no visible child contains the point.
		IconOverlay.Instance.HideIcon()
	End Sub

	Friend Sub HandleGroupBoxMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
		Handles PositionGroup.MouseMove, LayoutGroup.MouseMove, MarginGroup.MouseMove
		' One handler serves all three group boxes, so sender is cast to GroupBox.
		FindControlAtPoint(CType(sender, GroupBox).Controls, e.X, e.Y)
	End Sub

	''' <summary>
	''' Resizes by dx and dy, keeps the size within limits and recentres the layout.
	''' </summary>
	Friend Sub ClampAndMove(ByVal dx As Integer, ByVal dy As Integer)
		Dim newHeight As Integer
		Dim oldWidth As Integer = OffsetX
		Dim newWidth As Integer
		Dim oldHeight As Integer = ColumnCount2

		ComputeScaledSize(oldWidth + dx, oldHeight + dy, newWidth, newHeight)
		' When either dimension is out of range, both are reset together, so width and height
		' always come from the same limit pair.
		If newWidth < MaximumZoom OrElse newHeight < MinimumExtent Then
			newWidth = MaximumZoom
			newHeight = MinimumExtent
		End If

		If newWidth > ScaledWidth OrElse newHeight > Opacity Then
			newWidth = ScaledWidth
			newHeight = Opacity
		End If

		OffsetX = newWidth
		ColumnCount2 = newHeight

		' Half the size change shifts the origin so the layout stays centred; shrinking from 200
		' to 180 adds 10, and growing by 5 adds (−5)\2 = −2, since "\" truncates toward zero.
		PreviewLeft += (oldWidth - OffsetX) \ 2
		TotalPages += (oldHeight - ColumnCount2) \ 2

		' Offsets are clamped before the scaled bounds are computed from them and the preview is
		' redrawn.
		ClampOffsets()
		ComputeScaledBounds()
		RedrawPreview(2)
	End Sub
#End Region

#Region "Loading"
	Friend Sub MainForm2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ViewerUtilities.AccumulateOffset()
		Dim cancelled As Boolean
		' The form is disabled and shows a wait cursor while loading.
		Me.Enabled = False
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		IsAutoSized = True

		' HostForm is set only for the length of this pause and cleared afterwards.
		SecureStreamState.HostForm = Me
		ThreadHelper.Pause(5)
		SecureStreamState.HostForm = Nothing

		' These captions are read before any later setup step runs.
		SourceUrl = LayoutGroup.Text
		FileName = MarginGroup.Text
		KeyName = PrintButton.Text

		' The preview window exists and is owned by this form before the placeholder and buttons
		' are replaced.
		OpenForms.PreviewWindow = New PrintPreviewForm()
		OpenForms.PreviewWindow.Show()
		OpenForms.PreviewWindow.SetOwnerForm(Me)
		RenderPreviewImage2()

		ReplaceControl(MoveLeftButton, "ButtonSpostaASinistra", QuaternaryButton)
		ReplaceControl(MoveUpButton, "ButtonSpostaInAlto", TertiaryButton)
		ReplaceControl(MoveRightButton, "ButtonSpostaADestra", SecondaryButton)
		ReplaceControl(MoveDownButton, "ButtonSpostaInBasso", PrimaryButton)
		ReplaceControl(CenterButton, "ButtonMettiAlCentro", CloseButton)
		ReplaceControl(ShrinkButton, "ButtonDimensioniMeno", ActionButton)
		ReplaceControl(GrowButton, "ButtonDimensioniPiù", CancelButton)

		PreparePrinting(cancelled)
		' On cancel, the preview window is closed before this form closes.
		If cancelled Then
			ClosePreviewWindow()
			Me.Close()
			Exit Sub
		End If

		IsSelectedTab = True
		' Activated is called directly with a Nothing sender, so that handler must not depend on
		' sender.
		MainForm2_Activated(Nothing, New System.EventArgs)
	End Sub

	Friend Sub RenderPreviewImage2()
		' Assigning the WithEvents field also attaches HandleMouseDown to the new item through its
		' Handles clause.
		OverlayPanel = New MediaItem(DefaultTimeout, False, False)
		With OverlayPanel
			' The item stays hidden until it has the placeholder's parent, colour, bounds and tab
			' order, then takes the placeholder's place.
			.Visible = False
			.Parent = PreviewPlaceholder.Parent
			.BackColor = PreviewPlaceholder.BackColor
			.BorderStyle = BorderStyle.None
			.Bounds = PreviewPlaceholder.Bounds
			.TabIndex = PreviewPlaceholder.TabIndex
			.Visible = True
		End With
		PreviewPlaceholder.Dispose()
		PreviewPlaceholder = Nothing
	End Sub

	Friend Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
		Dim canClose As Boolean
		' CheckPrinting decides through canClose; when it is False the form stays open.
		CheckPrinting(canClose)
		If canClose Then
			ClosePreviewWindow()
			Me.Close()
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' Fills TertiaryComboBox with the names of installed printers, and reports through cancelled
	''' whether the caller should stop.
	''' </summary>
	Friend Sub LoadInstalledPrinters(ByRef cancelled As Boolean)
		Dim message As String
		Dim style As MsgBoxStyle
		Dim answer As Integer
TryAgain:
		' The handler is set after TryAgain, so it is armed again on every retry pass.
		On Error GoTo Failed
		Me.TertiaryComboBox.Items.Clear()
		For i As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
			Me.TertiaryComboBox.Items.Add(PrinterSettings.InstalledPrinters(i))
		Next
		If Me.TertiaryComboBox.Items.Count = 0 Then
			style = MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation
			' With no printers, Retry rebuilds the list and Cancel sets cancelled; a RetryCancel
			' box returns one of these two.
			answer = MsgBox(Me.NoPrinterMessage, style, Nothing)
			If answer = MsgBoxResult.Retry Then
				GoTo TryAgain
			End If
			If answer = MsgBoxResult.Cancel Then
				GoTo Cancelled
			End If
		End If

		cancelled = False
		Exit Sub
Cancelled:
		cancelled = True
		Exit Sub
Abandoned:
		cancelled = True
		IsPrintReady = False
		Exit Sub
Recover:
		' Resume Recover clears the error, and On Error Resume Next here keeps failures in the
		' dialog code from re-entering Failed.
		On Error Resume Next
		Me.TertiaryComboBox.Items.Clear()
		message = ErrorMessages.Compose(CategoryName, True)
		style = MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation
		answer = MsgBox(message, style, Nothing)
		If answer = MsgBoxResult.Retry Then
			' Both answers abandon this attempt with IsPrintReady False; PrinterStep 2 or 3
			' records which answer was chosen.
			PrinterStep = 2
			GoTo Abandoned
		End If
		If answer = MsgBoxResult.Cancel Then
			PrinterStep = 3
			GoTo Abandoned
		End If
Failed:
		ErrorLog.Record()
		Resume Recover
	End Sub
#End Region

#Region "Preview"
	''' <summary>
	''' Only RenderMode 1 and 2 draw anything.
	''' </summary>
	Friend Sub RenderPreviewImage()
		Dim x As Single
		Dim w As Integer
		Dim y As Single
		If RenderMode = 1 Then
			' OffsetX and ColumnCount2 are scaled by DPI over 100 to get pixels, so 850 at 96 dpi
			' gives an 816-pixel width.
			w = CInt(OffsetX * CanvasGraphics.DpiX / 100)
			Dim h As Integer = CInt(ColumnCount2 * CanvasGraphics.DpiY / 100)
			PageImage = New Bitmap(w, h)
			PageGraphics = Graphics.FromImage(PageImage)
			PageGraphics.Clear(Color.White)
			PreviewRenderer.RenderPreview(PageImage, PageGraphics, 4)
		End If
		If RenderMode = 2 Then
			PageImage = New Bitmap(OffsetX, ColumnCount2)
			' Mode 2 draws onto CanvasGraphics, translated by the preview position minus the
			' hardware offsets from CalculatePrintMetrics; the bitmap is passed but has no
			' Graphics of its own here.
			x = PreviewLeft - PageScale
			y = TotalPages - ScaleFactor
			CanvasGraphics.TranslateTransform(x, y)
			PreviewRenderer.RenderPreview(PageImage, CanvasGraphics, 4)
		End If
	End Sub

	Friend Sub OnPaintPreview(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		' Handles the form's Paint event, so sender is the form and only markers for controls
		' placed directly on it are drawn.
		PaintHandles(e.Graphics, CType(sender, Control))
	End Sub

	Friend Sub DrawGrid()
		Dim clip As Region
		Dim i As Integer
		Dim j As Integer
		' Each series of the current page is cleared before the regions are drawn again.
		For i = 1 To ChartDefaults.Pages(CellValue.CurrentPageNumber).SeriesCount
			SeriesPainter.ClearSeries(i)
		Next
		RegionPainter.Prepare(5, EditorState.CurrentStyle)
		LayerPainter.Reset(4)
		' Each clip region is drawn only if a point of the current style, among points 1 to
		' MinimumExtent, matches its X and Y; the first match ends the search.
		For i = 1 To ClipRegionHelpers.RegionCount
			j = 1
			Do
				If ClipRegionHelpers.RegionX(i) = ToolbarStrings.Styles(EditorState.CurrentStyle).PointX(j) AndAlso ClipRegionHelpers.RegionY(i) = ToolbarStrings.Styles(EditorState.CurrentStyle).PointY(j) Then
					' A clone is drawn and then disposed, so the stored region itself is never
					' disposed; empty clones are skipped.
					clip = ClipRegionHelpers.Regions(i).Clone()
					If Not clip.IsEmpty(ClipRegionHelpers.Graphics2) Then
						RegionRenderer.RenderRegion(i, clip)
					End If
					clip.Dispose()
					clip = Nothing
					Exit Do
				End If
				j += 1
			Loop While j <= MinimumExtent
		Next
	End Sub
#End Region

End Class
