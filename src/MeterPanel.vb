' Draws and drives a horizontal slider hosted in a child MediaItem, whose MeterKind (22 to 28 are
' handled here) picks the value range, the caption format and the outside setting it reads and
' writes. Mouse events on the child turn the pointer position into CurrentValue through
' UpdateValueFromMouse. SetStage pushes that value out: stage 1 on press and stage 2 on each drag
' move, and ResetPendingState commits page and position on release. Each paint builds a fresh back
' buffer, and DrawMeter recomputes the track and knob rectangles from the child's width and
' CurrentValue before the bitmap is copied to the screen and disposed. MouseX, MouseY,
' IsDraggingKnob and Caption are the state shared between the mouse handlers and the painter.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Friend Class MeterPanel
	Inherits System.Windows.Forms.Panel

	Friend DisabledColor As Color = Color.FromArgb(255, 192, 192, 192)
	''' <summary>
	''' Recomputed from CurrentValue by UpdateKnobBounds and used for hit testing, so it is only as
	''' current as the last call to that method.
	''' </summary>
	Friend KnobBounds As Rectangle
	''' <summary>
	''' Value in the current kind's range, for example 0..100 for kinds 22, 24 and EFFECTMETER, or
	''' 1..PageTotal for kind 23; a kind not listed in the constructor starts at 0.
	''' </summary>
	Friend CurrentValue As Integer
	Friend ActiveColor As Color = Color.FromArgb(255, 0, 128, 255)
	Friend Const EFFECTMETER As Integer = 27
	Friend WithEvents Track As MediaItem
	Friend Const SCALEMETER As Integer = 25
	''' <summary>
	''' True only between a press that lands on the knob and the next ResetPendingState; while it is
	''' set, MouseMove applies stage 2 instead of hover previews.
	''' </summary>
	Friend IsDraggingKnob As Boolean = False
	''' <summary>
	''' Left False by default, so WndProc swallows message 20 for this panel.
	''' </summary>
	Friend EraseBackgroundEnabled As Boolean
	''' <summary>
	''' Last pointer position in the child's coordinates, set by MouseDown and MouseMove and read by
	''' UpdateValueFromMouse and by DrawMeter for the hot knob and caption placement.
	''' </summary>
	Friend MouseY As Integer
	''' <summary>
	''' Both buffers live only for one HandlePaint call; DrawMeter assumes they exist.
	''' </summary>
	Friend BufferGraphics As Graphics
	Friend HighlightColor As Color = Color.FromArgb(255, 128, 128, 128)
	Friend CompletedColor As Color = Color.FromArgb(255, 0, 160, 0)
	Friend MouseX As Integer
	Friend Const ZOOMMETER As Integer = 26
	Friend Const POSITIONMETER As Integer = 28
	Friend BackBuffer As Bitmap
	''' <summary>
	''' An empty string means no caption is drawn; it is set by UpdateCaption and cleared on leave
	''' or when the pointer moves off the track.
	''' </summary>
	Friend Caption As String
	Friend TrackBounds As Rectangle
	Friend Const KnobWidth As Integer = 10
	Friend Const KnobHeight As Integer = 14

	Friend Sub HandleMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Track.MouseUp
		ResetPendingState()
	End Sub

	''' <summary>
	''' The order matters here: the value and knob bounds are moved to the click point and repainted
	''' before SetStage(1) applies the value. Because the knob has already jumped under the pointer,
	''' the IsPointOnKnob test that follows usually succeeds for a click on the track, so the same
	''' press can go on to drag.
	''' </summary>
	Friend Sub HandleMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Track.MouseDown
		If e.Button = MouseButtons.Left Then
			MouseX = e.X
			MouseY = e.Y
			UpdateValueFromMouse()
			UpdateCaption()
			UpdateKnobBounds()
			Track.Invalidate()
			Track.Update()
			SetStage(1)
			' The flags are raised only when DrawTileImage is not busy, and ResetPendingState
			' applies the same test when clearing them.
			If Track.MeterKind = 23 AndAlso Not DrawTileImage.IsBusy Then
				SliderState.IsDragging = True
				PaletteBuffers.IsPlaybackHeld = True
			End If
			If IsPointOnKnob(MouseX, MouseY) Then
				IsDraggingKnob = True
			End If
		End If
	End Sub

	Friend Sub New(ByVal meterKind As Integer, ByVal area As Rectangle)
		' The child is hidden while it is set up and shown last; it sits at (0,0) with the panel's
		' size, so Track.Left is 0 and Track.Right equals its width.
		Track = New MediaItem(meterKind, False, False)
		With Track
			.Name = "Panel1"
			.Visible = False
			.Parent = Me
			.BorderStyle = BorderStyle.None
			.Bounds = New Rectangle(New Point(0, 0), area.Size)
			.TabIndex = 0
			.Visible = True
		End With
		IsDraggingKnob = False
		' Seeds CurrentValue from outside state so that the first paint shows the knob at the
		' current level, page, scale or zoom; the position meter starts at 1.
		If meterKind = 22 Then
			CurrentValue = frameTick.Level
		End If
		If meterKind = 23 Then
			CurrentValue = CellValue.CurrentPageNumber
		End If
		If meterKind = 24 Then
			CurrentValue = frameTick.Level
		End If
		If meterKind = SCALEMETER Then
			CurrentValue = ClipRegionHelpers.SelectedScale
		End If
		If meterKind = ZOOMMETER Then
			CurrentValue = ClipRegionHelpers.ZoomIndex
		End If
		If meterKind = POSITIONMETER Then
			CurrentValue = 1
		End If
		If meterKind = EFFECTMETER Then
			CurrentValue = frameTick.Level
		End If
		ClearCaption()
	End Sub

	''' <summary>
	''' Sets both fields back to Nothing after disposal so that HandlePaint can create new ones on
	''' the next paint.
	''' </summary>
	Friend Sub ReleaseBuffers()
		If BufferGraphics IsNot Nothing Then
			BufferGraphics.Dispose()
			BufferGraphics = Nothing
			BufferGraphics = Nothing
		End If
		If BackBuffer IsNot Nothing Then
			BackBuffer.Dispose()
			BackBuffer = Nothing
			BackBuffer = Nothing
		End If
	End Sub

	Friend Sub HandleSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Track.SizeChanged
		Track.Invalidate()
	End Sub

	''' <summary>
	''' CreateBackBuffer must run first, because DrawMeter draws through BufferGraphics;
	''' ReleaseBuffers runs only after the bitmap has been copied to e.Graphics.
	''' </summary>
	Friend Sub HandlePaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Track.Paint
		CreateBackBuffer()
		DrawMeter()
		e.Graphics.DrawImage(BackBuffer, 0, 0)
		ReleaseBuffers()
	End Sub

	''' <summary>
	''' The knob rectangle is widened only vertically, by 2 px above and below: a knob spanning y
	''' 15..28 accepts y 13..30.
	''' </summary>
	Friend Function IsPointOnKnob(ByVal x As Integer, ByVal y As Integer) As Boolean
		Dim area As Rectangle = KnobBounds
		area.Inflate(0, 2)
		Return area.Contains(x, y)
	End Function

	''' <summary>
	''' Maps MouseX across the track's first and last pixel into the kind's range through
	''' Bar_Fraction. The same call order is reversed in UpdateKnobBounds, so the two range tables
	''' must change together. Kinds not listed here leave CurrentValue unchanged.
	''' </summary>
	Friend Sub UpdateValueFromMouse()
		Dim minValue, maxValue As Integer
		Dim kind As Integer = Track.MeterKind
		If kind = 22 OrElse kind = 24 OrElse kind = EFFECTMETER Then
			CurrentValue = TalkingBookTools.Bar_Fraction(MouseX, TrackBounds.Left, TrackBounds.Right - 1, 0, 100)
		End If
		If kind = 23 Then
			minValue = 1
			maxValue = PageNavigation.PageTotal
			CurrentValue = TalkingBookTools.Bar_Fraction(MouseX, TrackBounds.Left, TrackBounds.Right - 1, minValue, maxValue)
		End If
		If kind = SCALEMETER Then
			CurrentValue = TalkingBookTools.Bar_Fraction(MouseX, TrackBounds.Left, TrackBounds.Right - 1, 1, 19)
		End If
		If kind = ZOOMMETER Then
			CurrentValue = TalkingBookTools.Bar_Fraction(MouseX, TrackBounds.Left, TrackBounds.Right - 1, 1, 21)
		End If
		If kind = POSITIONMETER Then
			CurrentValue = TalkingBookTools.Bar_Fraction(MouseX, TrackBounds.Left, TrackBounds.Right - 1, 1, MediaTimes.Duration)
		End If
	End Sub

	''' <summary>
	''' The track is a 4 px bar at the top-left (10,20) of Track, 10 px short of each side so the
	''' knob, centred on the value, stays inside.
	''' </summary>
	Friend Sub UpdateTrackBounds()
		' With a 200 px wide client, this gives x 10..189 and y 20..23.
		TrackBounds = New Rectangle(10, 20, Track.ClientRectangle.Width - 20, 4)
	End Sub

	''' <summary>
	''' The inverse of UpdateValueFromMouse: the knob is centred on the track pixel of
	''' CurrentValue, over the track's middle. A range of one value puts it at the track's left.
	''' </summary>
	Friend Sub UpdateKnobBounds()
		Dim minValue As Integer = 1
		Dim maxValue As Integer = 1
		Dim x As Integer = TrackBounds.Left
		Dim kind As Integer = Track.MeterKind
		If kind = 22 OrElse kind = 24 OrElse kind = EFFECTMETER Then
			minValue = 0
			maxValue = 100
		End If
		If kind = 23 Then maxValue = PageNavigation.PageTotal
		If kind = SCALEMETER Then maxValue = 19
		If kind = ZOOMMETER Then maxValue = 21
		If kind = POSITIONMETER Then maxValue = MediaTimes.Duration
		If maxValue > minValue Then
			' With the default range 0..100 on a 180 px track starting at 10, Bar_Fraction is
			' given the value and the target pixels 10..189.
			x = TalkingBookTools.Bar_Fraction(CurrentValue, minValue, maxValue, TrackBounds.Left, TrackBounds.Right - 1)
		End If
		' The knob is 10x14 px, centred on x and on the track's mid line: the top is 20 + 4\2 -
		' 14\2 = 15.
		KnobBounds = New Rectangle(x - KnobWidth \ 2, TrackBounds.Top + TrackBounds.Height \ 2 - KnobHeight \ 2, KnobWidth, KnobHeight)
	End Sub

	''' <summary>
	''' When not dragging, hovering near the track or the knob only changes CurrentValue and Caption
	''' for display; no SetStage call is made. Moving off clears the caption, and repaints only when
	''' the caption was not already empty. Dragging also moves the knob and applies stage 2 on every
	''' move.
	''' </summary>
	Friend Sub HandleMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Track.MouseMove
		Dim hover As Boolean
		MouseX = e.X
		MouseY = e.Y
		If Not IsDraggingKnob Then
			hover = IsPointNearTrack(MouseX, MouseY) Or IsPointOnKnob(MouseX, MouseY)
			If hover Then
				UpdateValueFromMouse()
				UpdateCaption()
				Track.Invalidate()
				Track.Update()
			End If
			If Not hover Then
				If Caption <> "" Then
					ClearCaption()
					Track.Invalidate()
					Track.Update()
				End If
			End If
		ElseIf IsDraggingKnob Then
			UpdateValueFromMouse()
			UpdateCaption()
			UpdateKnobBounds()
			Track.Invalidate()
			Track.Update()
			SetStage(2)
		End If
	End Sub

	Friend Sub CreateBackBuffer()
		With Track
			Using windowGraphics As Graphics = .CreateGraphics()
				' The bitmap takes the window's Graphics as its template and matches the client
				' size; a zero-sized client makes this call throw.
				BackBuffer = New Bitmap(.ClientRectangle.Width, .ClientRectangle.Height, windowGraphics)
			End Using
		End With
		BufferGraphics = Graphics.FromImage(BackBuffer)
		With BufferGraphics
			' SourceCopy makes each fill and image replace the destination pixels instead of
			' blending with them.
			.CompositingMode = CompositingMode.SourceCopy
			.PageUnit = GraphicsUnit.Display
			.PixelOffsetMode = PixelOffsetMode.None
		End With
	End Sub

	''' <summary>
	''' The track is widened by 3 px on each side and 5 px above and below: for a track at 10,20
	''' that is 180x4 px, this accepts x 7..192 and y 15..28.
	''' </summary>
	Friend Function IsPointNearTrack(ByVal x As Integer, ByVal y As Integer) As Boolean
		Dim area As Rectangle = TrackBounds
		area.Inflate(3, 5)
		Return area.Contains(x, y)
	End Function

	''' <summary>
	''' For each kind, the hover on the owning view is ended before its tip is hidden. Kind 22 has
	''' no hover partner. The caption is then cleared and the meter repainted at once.
	''' </summary>
	Friend Sub HandleMouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Track.MouseLeave
		Dim kind As Integer
		kind = Track.MeterKind
		If kind = 23 Then
			ProjectInfo.Viewer.EndHover()
		End If
		If kind = 24 Then
			MediaPlayerNative.Mixer.EndHover(1)
		End If
		If kind = SCALEMETER Then
			MediaPlayerNative.Mixer.EndHover(2)
		End If
		If kind = ZOOMMETER Then
			MediaPlayerNative.Mixer.EndHover(3)
		End If
		If kind = POSITIONMETER Then
			TimingSettings.Player.EndHover(1)
		End If
		If kind = EFFECTMETER Then
			TimingSettings.Player.EndHover(2)
		End If
		kind = Track.MeterKind
		If kind = 23 Then
			ProjectInfo.Viewer.HideTip()
		End If
		If kind = 24 Then
			MediaPlayerNative.Mixer.HideTip(1)
		End If
		If kind = SCALEMETER Then
			MediaPlayerNative.Mixer.HideTip(2)
		End If
		If kind = ZOOMMETER Then
			MediaPlayerNative.Mixer.HideTip(3)
		End If
		If kind = POSITIONMETER Then
			TimingSettings.Player.HideTip(1)
		End If
		If kind = EFFECTMETER Then
			TimingSettings.Player.HideTip(2)
		End If
		ClearCaption()
		Track.Invalidate()
		Track.Update()
	End Sub

	Friend Sub AdvanceState()
		ResetPendingState()
	End Sub

	''' <summary>
	''' Mirrors HandleMouseLeave: for each kind, it begins hover on the same target and then shows
	''' its tip, in that order.
	''' </summary>
	Friend Sub HandleMouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Track.MouseEnter
		Dim kind As Integer
		kind = Track.MeterKind
		If kind = 23 Then
			ProjectInfo.Viewer.BeginHover()
		End If
		If kind = 24 Then
			MediaPlayerNative.Mixer.BeginHover(1)
		End If
		If kind = SCALEMETER Then
			MediaPlayerNative.Mixer.BeginHover(2)
		End If
		If kind = ZOOMMETER Then
			MediaPlayerNative.Mixer.BeginHover(3)
		End If
		If kind = POSITIONMETER Then
			TimingSettings.Player.BeginHover(1)
		End If
		If kind = EFFECTMETER Then
			TimingSettings.Player.BeginHover(2)
		End If
		kind = Track.MeterKind
		If kind = 23 Then
			ProjectInfo.Viewer.ShowTip()
		End If
		If kind = 24 Then
			MediaPlayerNative.Mixer.ShowTip(1)
		End If
		If kind = SCALEMETER Then
			MediaPlayerNative.Mixer.ShowTip(2)
		End If
		If kind = ZOOMMETER Then
			MediaPlayerNative.Mixer.ShowTip(3)
		End If
		If kind = POSITIONMETER Then
			TimingSettings.Player.ShowTip(1)
		End If
		If kind = EFFECTMETER Then
			TimingSettings.Player.ShowTip(2)
		End If
	End Sub

	Friend Sub ResetPendingState()
		If Track.MeterKind = 23 AndAlso Not DrawTileImage.IsBusy Then
			SliderState.IsDragging = False
			PaletteBuffers.IsPlaybackHeld = False
		End If
		' IsDraggingKnob is cleared before the commit calls, so a re-entrant mouse-up cannot commit
		' twice. Only the page and position meters commit here, because the other kinds apply
		' every change as it is dragged.
		If IsDraggingKnob Then
			IsDraggingKnob = False
			If Track.MeterKind = 23 Then
				ProjectInfo.Viewer.CommitPage()
			End If
			If Track.MeterKind = POSITIONMETER Then
				TimingSettings.Player.CommitPosition(CurrentValue)
			End If
		End If
	End Sub

	Friend Sub ClearCaption()
		Caption = ""
	End Sub

	''' <summary>
	''' Stage 1 comes from a press and stage 2 from a drag move. Only the page and position meters
	''' treat them differently, using preview or begin-seek for stage 1 and go-to or seek for stage
	''' 2. Every other kind makes the same call for both stages, and EFFECTMETER first calls
	''' DeactivateHelper.SetActive(False).
	''' </summary>
	Friend Sub SetStage(ByVal stage As Integer)
		Dim kind As Integer = Track.MeterKind
		If kind = 22 Then
			AudioLevels.SetLevel(1, CurrentValue)
		End If
		If kind = 23 Then
			If stage = 1 Then
				ProjectInfo.Viewer.PreviewPage(CurrentValue)
			End If
			If stage = 2 Then
				ProjectInfo.Viewer.GoToPage(CurrentValue)
			End If
		End If
		If kind = 24 Then
			AudioLevels.SetLevel(2, CurrentValue)
		End If
		If kind = SCALEMETER Then
			ViewerUtilities.SetScale(CurrentValue)
		End If
		If kind = ZOOMMETER Then
			PageCacheTools.SetZoomLevel(CurrentValue)
		End If
		If kind = POSITIONMETER Then
			If stage = 1 Then
				TimingSettings.Player.BeginSeek(CurrentValue)
			End If
			If stage = 2 Then
				TimingSettings.Player.Seek(CurrentValue)
			End If
		End If
		If kind = EFFECTMETER Then
			DeactivateHelper.SetActive(False)
			AudioLevels.SetLevel(3, CurrentValue)
		End If
	End Sub

	Friend Sub UpdateCaption()
		Dim zoom As Single
		Dim kind As Integer
		kind = Track.MeterKind
		If kind = 22 OrElse kind = 23 OrElse kind = 24 OrElse kind = EFFECTMETER Then
			Caption = CurrentValue.ToString()
		End If
		If kind = SCALEMETER Then
			' Values 1..19 index ZoomLevels 0..18, so CurrentValue must already be in the
			' SCALEMETER range before this runs.
			Caption = ClipRegionHelpers.ZoomLevels(CurrentValue - 1).ToString()
		End If
		If kind = ZOOMMETER Then
			' The product is clamped to 1..21 before formatting; if StepSize were 0.5, a value of
			' 1 would give 0.5 and be shown as 1.
			zoom = ZoomSettings.StepSize * CurrentValue
			If zoom < 1.0F Then
				zoom = 1.0F
			End If
			If zoom > 21.0F Then
				zoom = 21.0F
			End If
			Caption = ZoomFormatting.FormatZoom(zoom)
		End If
		If kind = POSITIONMETER Then
			Caption = TimeFormat.FormatSeconds(CurrentValue)
		End If
	End Sub

	''' <summary>
	''' Recomputes the track and knob rectangles, then draws in layers onto the back buffer: the
	''' track, the fill up to the knob, the knob image, the right-end label for the page and
	''' position kinds, and finally the hover caption above the track.
	''' </summary>
	Friend Sub DrawMeter()
		Dim fillColor As Color
		Dim scaleEnabled As Boolean
		Dim textFont As Font
		Dim audioEnabled As Boolean
		Dim knobImage As Image = Nothing
		Dim textRect As Rectangle
		Dim textLeft, textWidth As Integer
		Dim navigationEnabled As Boolean
		Dim kind As Integer
		Dim zoomEnabled As Boolean
		kind = Track.MeterKind
		UpdateTrackBounds()
		UpdateKnobBounds()
		' These options are read once per paint and decide the disabled colours and knob images
		' per kind; kind 22 does not consult any of them.
		navigationEnabled = EffectDefaults.Options(29)
		audioEnabled = EffectDefaults.Options(84)
		scaleEnabled = EffectDefaults.Options(58)
		zoomEnabled = EffectDefaults.Options(59)
		BufferGraphics.Clear(Track.BackColor)
		Dim showFill As Boolean
		Dim textTop As Integer
		Dim text As String
		Dim alignH, alignV As StringAlignment
		Dim trackColor As Color
		If kind = 22 Then
			trackColor = HighlightColor
			showFill = True
			fillColor = ActiveColor
		End If
		If kind = 23 Then
			If Not navigationEnabled Then
				trackColor = DisabledColor
				showFill = False
			End If
			If navigationEnabled Then
				trackColor = HighlightColor
				showFill = True
				fillColor = CompletedColor
			End If
		End If
		If kind = 24 Then
			If Not audioEnabled Then
				trackColor = DisabledColor
				showFill = False
			End If
			If audioEnabled Then
				trackColor = HighlightColor
				showFill = True
				fillColor = ActiveColor
			End If
		End If
		If kind = SCALEMETER Then
			If Not scaleEnabled Then
				trackColor = DisabledColor
				showFill = False
			End If
			If scaleEnabled Then
				trackColor = HighlightColor
				showFill = True
				fillColor = ActiveColor
			End If
		End If
		If kind = ZOOMMETER Then
			If Not zoomEnabled Then
				trackColor = DisabledColor
				showFill = False
			End If
			If zoomEnabled Then
				trackColor = HighlightColor
				showFill = True
				fillColor = ActiveColor
			End If
		End If
		If kind = POSITIONMETER Then
			If Not navigationEnabled Then
				trackColor = DisabledColor
				showFill = False
			End If
			If navigationEnabled Then
				trackColor = HighlightColor
				showFill = True
				fillColor = CompletedColor
			End If
		End If
		If kind = EFFECTMETER Then
			If Not audioEnabled Then
				trackColor = DisabledColor
				showFill = False
			End If
			If audioEnabled Then
				trackColor = HighlightColor
				showFill = True
				fillColor = ActiveColor
			End If
		End If
		Using trackBrush As New SolidBrush(trackColor)
			BufferGraphics.FillRectangle(trackBrush, TrackBounds)
		End Using
		Dim flags As Integer
		Dim textSize As SizeF
		Dim textHeight As Integer
		Dim hot As Boolean
		If showFill Then
			Using fillBrush As New SolidBrush(fillColor)
				' The fill runs from the track's left edge to the knob's left edge, so it stops
				' under the knob instead of at the value pixel.
				BufferGraphics.FillRectangle(fillBrush, New Rectangle(TrackBounds.Left, TrackBounds.Top, KnobBounds.Left - TrackBounds.Left, TrackBounds.Height))
			End Using
		End If
		' The knob shows its hot image while the pointer is over it or while a drag is in
		' progress.
		hot = IsPointOnKnob(MouseX, MouseY) Or IsDraggingKnob
		If kind = 22 Then
			If Not hot Then
				knobImage = PrintLayout.ActivePrinterSetup.VolumeKnob.Image
			End If
			If hot Then
				knobImage = PrintLayout.ActivePrinterSetup.VolumeKnobHot.Image
			End If
		End If
		If kind = 23 Then
			If Not navigationEnabled Then
				knobImage = PrintLayout.ActivePrinterSetup.GreenKnobDisabled.Image
			End If
			If navigationEnabled Then
				If Not hot Then
					knobImage = PrintLayout.ActivePrinterSetup.GreenKnob.Image
				End If
				If hot Then
					knobImage = PrintLayout.ActivePrinterSetup.GreenKnobHot.Image
				End If
			End If
		End If
		If kind = 24 Then
			If Not audioEnabled Then
				knobImage = PrintLayout.ActivePrinterSetup.BlueKnobDisabled.Image
			End If
			If audioEnabled Then
				If Not hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnob.Image
				End If
				If hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnobHot.Image
				End If
			End If
		End If
		If kind = SCALEMETER Then
			If Not scaleEnabled Then
				knobImage = PrintLayout.ActivePrinterSetup.BlueKnobDisabled.Image
			End If
			If scaleEnabled Then
				If Not hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnob.Image
				End If
				If hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnobHot.Image
				End If
			End If
		End If
		If kind = ZOOMMETER Then
			If Not zoomEnabled Then
				knobImage = PrintLayout.ActivePrinterSetup.BlueKnobDisabled.Image
			End If
			If zoomEnabled Then
				If Not hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnob.Image
				End If
				If hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnobHot.Image
				End If
			End If
		End If
		If kind = POSITIONMETER Then
			If Not navigationEnabled Then
				knobImage = PrintLayout.ActivePrinterSetup.GreenKnobDisabled.Image
			End If
			If navigationEnabled Then
				If Not hot Then
					knobImage = PrintLayout.ActivePrinterSetup.GreenKnob.Image
				End If
				If hot Then
					knobImage = PrintLayout.ActivePrinterSetup.GreenKnobHot.Image
				End If
			End If
		End If
		If kind = EFFECTMETER Then
			If Not audioEnabled Then
				knobImage = PrintLayout.ActivePrinterSetup.BlueKnobDisabled.Image
			End If
			If audioEnabled Then
				If Not hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnob.Image
				End If
				If hot Then
					knobImage = PrintLayout.ActivePrinterSetup.BlueKnobHot.Image
				End If
			End If
		End If
		BufferGraphics.DrawImage(knobImage, KnobBounds.Left, KnobBounds.Top)
		' The page total is centred on the track's last pixel and pulled left if it would pass the
		' child's right edge. It is drawn at y 21, or at y 23 if that would overlap the knob.
		If kind = 23 AndAlso PageNavigation.PageTotal > 0 Then
			text = PageNavigation.PageTotal.ToString()
			textFont = New Font("Arial", 8.0F, FontStyle.Regular)
			textSize = BufferGraphics.MeasureString(text, textFont)
			textFont.Dispose()
			textWidth = CInt(textSize.Width)
			textHeight = CInt(textSize.Height)
			textLeft = TrackBounds.Right - 1 - textWidth \ 2
			If textLeft + textWidth > Track.Right Then
				textLeft = Track.Right - textWidth
			End If
			textRect = New Rectangle(textLeft, 21, textWidth, textHeight)
			If KnobBounds.IntersectsWith(textRect) Then
				textRect = New Rectangle(textLeft, 23, textWidth, textHeight)
			End If
			alignH = StringAlignment.Far
			alignV = StringAlignment.Center
			flags = 4096
			TextDrawing.DrawStyledText(BufferGraphics, text, 1, 8.0F, 0, Color.Black, textRect, alignH, alignV, flags, 0)
		End If
		' Shows the player's current position over the total duration as a right-end label, placed
		' by the same rules as the page total.
		If kind = POSITIONMETER AndAlso MediaTimes.Duration > 0 Then
			text = TimeFormat.FormatSeconds(TimingSettings.Player.Position) & " / " & TimeFormat.FormatSeconds(MediaTimes.Duration)
			textFont = New Font("Arial", 8.0F, FontStyle.Regular)
			textSize = BufferGraphics.MeasureString(text, textFont)
			textFont.Dispose()
			textWidth = CInt(textSize.Width)
			textHeight = CInt(textSize.Height)
			textLeft = TrackBounds.Right - 1 - textWidth \ 2
			If textLeft + textWidth > Track.Right Then
				textLeft = Track.Right - textWidth
			End If
			textRect = New Rectangle(textLeft, 21, textWidth, textHeight)
			If KnobBounds.IntersectsWith(textRect) Then
				textRect = New Rectangle(textLeft, 23, textWidth, textHeight)
			End If
			alignH = StringAlignment.Far
			alignV = StringAlignment.Center
			flags = 4096
			TextDrawing.DrawStyledText(BufferGraphics, text, 1, 8.0F, 0, Color.Black, textRect, alignH, alignV, flags, 0)
		End If
		If Caption <> "" Then
			textFont = New Font("Arial", 8.0F, FontStyle.Regular)
			textSize = BufferGraphics.MeasureString(Caption, textFont)
			textFont.Dispose()
			textWidth = CInt(textSize.Width)
			textHeight = CInt(textSize.Height)
			' The caption starts centred 2 px right of the pointer. It is then kept centred within
			' the track's ends and finally kept inside the child. For example, with a width of 30,
			' MouseX 8 and a track starting at 10, the first value is -5, which stays at the track
			' bound of -5 and is then raised to Track.Left, 0.
			textLeft = MouseX - textWidth \ 2 + 2
			If textLeft < TrackBounds.Left - textWidth \ 2 Then
				textLeft = TrackBounds.Left - textWidth \ 2
			End If
			If textLeft > TrackBounds.Right - 1 - textWidth \ 2 Then
				textLeft = TrackBounds.Right - 1 - textWidth \ 2
			End If
			If textLeft < Track.Left Then
				textLeft = Track.Left
			End If
			If textLeft + textWidth > Track.Right Then
				textLeft = Track.Right - textWidth
			End If
			' The caption is centred in the band above the track: a height of 14 over a track top
			' of 20 gives 3. If that overlaps the knob, it is centred above the knob top instead
			' and moved up 1 px, so a knob top of 15 gives -1.
			textTop = (TrackBounds.Top - textHeight) \ 2
			textRect = New Rectangle(textLeft, textTop, textWidth, textHeight)
			If KnobBounds.IntersectsWith(textRect) Then
				textTop = (KnobBounds.Top - textHeight) \ 2 - 1
				textRect = New Rectangle(textLeft, textTop, textWidth, textHeight)
			End If
			alignH = StringAlignment.Far
			alignV = StringAlignment.Center
			flags = 4096
			TextDrawing.DrawStyledText(BufferGraphics, Caption, 1, 8.0F, 0, Color.Black, textRect, alignH, alignV, flags, 0)
		End If
	End Sub

	Protected Overrides Sub WndProc(ByRef m As Message)
		' Message 20 is dropped unless EraseBackgroundEnabled is set; every other message goes to
		' the base Panel.
		If m.Msg = 20 AndAlso Not EraseBackgroundEnabled Then
			Return
		End If
		MyBase.WndProc(m)
	End Sub
End Class
