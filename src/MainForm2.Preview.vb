' Builds and drives a print preview. PaintPreview draws on an off-screen buffer: it hatches the
' page margins, draws the background image and a dashed page outline at the overlay's pixel scale,
' and adds a caption marker. OverlayPanel then shows the result. LoadPrinterSettings rereads the
' page bounds and margins, rebuilds the buffer and layout, and refreshes the labels.
' ComputeScaledBounds must run before PaintPreview, because it fills SlotIndex, Offset,
' DisplayWidth and PageOffset. DrawPageMarker serves both the preview buffer and CanvasGraphics,
' and picks its geometry, line offset and font size by which Graphics it receives.
Imports System.IO

Partial Friend Class MainForm2
    Inherits System.Windows.Forms.Form

    Friend CanvasWidth As Integer
    Friend LoadErrorChoice As Integer
    ''' <summary>
    ''' Format string used for the print button suffix when MaxWidth is above 1; MaxWidth is passed
    ''' in as its argument.
    ''' </summary>
    Friend PluralFormat As String
    Friend AvailableHeight As Integer
    ''' <summary>
    ''' Set from the current region in RefreshUnitLabels; OnPaintRuler uses it to choose the unit
    ''' suffix for the ruler label.
    ''' </summary>
    Friend IsMetric As Boolean
    Friend AvailableWidth As Integer
    ''' <summary>
    ''' Receives the width value ComputeScaledSize leaves behind; LoadPrinterSettings copies it into
    ''' OffsetX only when applyScaledSize is True.
    ''' </summary>
    Friend ScaledWidth As Integer
    ''' <summary>
    ''' Reset to 0 before every Document.Print call, so each print job starts counting pages from
    ''' zero.
    ''' </summary>
    Friend PrintPageIndex As Integer
    Friend SingularText As String
    Friend MetricSuffix As String
    Friend PrintableHeight As Integer
    ''' <summary>
    ''' Prefix for the page counter caption; PageTotal below is the number after the slash.
    ''' </summary>
    Friend PageLabel As String
    Friend PageTotal As Integer
    Friend PageLeft As Integer

#Region "Print procedure"

    ''' <summary>
    ''' Draws a grey rule along one page edge and a caption block on either target Graphics. In
    ''' portrait the rule runs along the top edge; in landscape it runs up the left edge.
    ''' </summary>
    Friend Sub DrawPageMarker(ByVal canvas As System.Drawing.Graphics)
        Dim markerLeft As Integer, markerTop As Integer, markerWidth As Integer, markerHeight As Integer

        ' Geometry comes from a different field set for each target. If canvas is neither target,
        ' all four values stay 0 and the zero-size checks below exit.
        If canvas Is BackBufferGraphics Then
            markerLeft = ChildXOffset
            markerTop = ChildYOffsetBottom
            markerWidth = ChildXOffsetRight
            markerHeight = ChildYOffset
        End If

        If canvas Is CanvasGraphics Then
            markerLeft = Weight
            markerTop = Indent
            markerWidth = FooterWidth
            markerHeight = ClientAreaValid
        End If

        If markerWidth = 0 Then
            Exit Sub
        End If

        If markerHeight = 0 Then
            Exit Sub
        End If

        Dim isLandscape As Boolean
        isLandscape = Document.DefaultPageSettings.Landscape
        Dim lineColor As Color
        lineColor = Color.FromArgb(255, 160, 160, 160)
        Dim textColor As Color
        textColor = Color.FromArgb(255, 160, 160, 160)

        Dim linePen As New Pen(lineColor)

        Dim lineOffset As Integer
        ' The back buffer gets -2, which pulls each end of the rule 2 pixels inward; for left 10
        ' and width 100 the line runs from x=12 to x=107. On CanvasGraphics the line instead
        ' extends outward by MaximumZoom at each end.
        If canvas Is BackBufferGraphics Then
            lineOffset = -2
        End If

        If canvas Is CanvasGraphics Then
            lineOffset = MaximumZoom
        End If

        Dim startPoint As Point, endPoint As Point
        If Not isLandscape Then
            startPoint = New Point(markerLeft - lineOffset, markerTop)
            endPoint = New Point(markerLeft + markerWidth - 1 + lineOffset, markerTop)
        End If

        If isLandscape Then
            ' In landscape the rule is vertical, at markerLeft, drawn from the bottom of the
            ' marker to its top.
            startPoint = New Point(markerLeft, markerTop + markerHeight - 1 + lineOffset)
            endPoint = New Point(markerLeft, markerTop - lineOffset)
        End If

        canvas.DrawLine(linePen, startPoint, endPoint)

        Dim rotatedBounds As Rectangle
        If isLandscape Then
            ' Width and height are swapped because the text is laid out in rotated space. The
            ' translate and 270-degree rotation map this rectangle's corner back onto the marker's
            ' bottom-left corner. For L=10, T=20, H=30, the point (10,50) lands on (10,50), and
            ' the rectangle's width then runs upward to T.
            rotatedBounds = New Rectangle(markerLeft, markerTop + markerHeight, markerHeight, markerWidth)

            canvas.TranslateTransform(markerLeft - markerTop - markerHeight, markerLeft + markerTop + markerHeight)
            canvas.RotateTransform(270)
        End If

        Dim caption As String
        ' Three centred lines: the current file name without extension, the page title, and the
        ' tooltip text followed by the current page number. Text that does not fit is trimmed with
        ' an ellipsis.
        caption = System.IO.Path.GetFileNameWithoutExtension(ScaleTracker.CurrentFile) & vbCrLf &
            ExportState.PageTitle & vbCrLf & TooltipText & Space(1) & CellValue.CurrentPageNumber.ToString()
        Dim fontSize As Single
        If canvas Is BackBufferGraphics Then
            fontSize = 7
        End If

        If canvas Is CanvasGraphics Then
            fontSize = 9
        End If

        Dim captionFont As New Font("Arial", fontSize, FontStyle.Regular)

        Dim textBrush As New SolidBrush(textColor)

        Dim layoutRect As RectangleF
        If Not isLandscape Then
            layoutRect = New RectangleF(markerLeft, markerTop, markerWidth, markerHeight)
        End If

        If isLandscape Then
            layoutRect = rotatedBounds
        End If

        Dim captionFormat As New StringFormat
        captionFormat.Alignment = StringAlignment.Center
        captionFormat.LineAlignment = StringAlignment.Center
        captionFormat.Trimming = StringTrimming.EllipsisCharacter

        CellRenderer.DrawCellText(canvas, caption, captionFont, textBrush, layoutRect, captionFormat)

        ' The two leading line breaks put the counter on the third line of the same centred block,
        ' and Far alignment pushes it to the right end.
        caption = vbCrLf & vbCrLf & PageLabel & BorderWidth.ToString & "/" & PageTotal.ToString
        captionFormat.Alignment = StringAlignment.Far

        If canvas Is BackBufferGraphics Then
            ' Shrinks the layout both left and right, 5 pixels on the preview and 20 on the
            ' canvas, so the right-aligned counter sits inside the marker edge.
            layoutRect.Inflate(-5, 0)
        End If

        If canvas Is CanvasGraphics Then
            layoutRect.Inflate(-20, 0)
        End If

        CellRenderer.DrawCellText(canvas, caption, captionFont, textBrush, layoutRect, captionFormat)

        If isLandscape Then
            ' Undoes the rotation and then the translation, in reverse order, so the Graphics
            ' returns to its earlier transform before any later drawing on it.
            canvas.RotateTransform(-270)
            canvas.TranslateTransform(-(markerLeft - markerTop - markerHeight), -(markerLeft + markerTop + markerHeight))
        End If

        linePen.Dispose()
        linePen = Nothing

        captionFont.Dispose()
        captionFont = Nothing

        textBrush.Dispose()
        textBrush = Nothing

        captionFormat.Dispose()
        captionFormat = Nothing

    End Sub

#End Region

#Region "Handlers performed when a form moves"

    Friend Sub OnPreviewMoved(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Records the window position only when this tab is selected and the window is neither
        ' minimized nor maximized.
        If IsSelectedTab AndAlso WindowState = FormWindowState.Normal Then
            CellValue.PreviewBounds.Location = DesktopBounds.Location
        End If
    End Sub

#End Region

#Region "Routines that handles print"

    ' Print Click
    Friend Sub OnPrintClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        Dim message As String

        ' An invalid printer stops here with a warning that names it; nothing is printed and the
        ' margins are left untouched.
        If Document.PrinterSettings.IsValid = False Then
            message = TextMeasurer.FormatMessage(ThemeName, Document.PrinterSettings.PrinterName, False)
            Dim style As MsgBoxStyle
            style = MsgBoxStyle.Exclamation
            MsgBox(message, style)
            Exit Sub
        End If

        Dim pageMargins As System.Drawing.Printing.Margins
        pageMargins = Document.DefaultPageSettings.Margins
        ' Writes the four margin fields as left, top, right and bottom margins of the document's
        ' default page settings. ApplyPrinterMargins keeps these fields in step with the printer
        ' and orientation.
        With pageMargins
            .Left = LeftOffset
            .Top = RowCount
            .Right = ColorIndex
            .Bottom = DefaultZoom
        End With
        pageMargins = Nothing

        PrintPageIndex = 0
        Document.Print()

    End Sub

#End Region

#Region "Print button caption"

    Friend Sub UpdatePrintButtonText()
        Dim suffix As String

        ' 0 gives no suffix, 1 gives SingularText, and above 1 gives the formatted plural. A
        ' negative value matches no case, so suffix stays Nothing, which & treats as an empty
        ' string.
        Select Case MaxWidth
            Case 0
                suffix = ""
            Case 1
                suffix = SingularText
            Case Is > 1
                suffix = TextMeasurer.FormatMessage(PluralFormat, MaxWidth.ToString, False)
        End Select

        PrintButton.Text = KeyName & suffix

    End Sub

#End Region

#Region "Routines that handles measurement"

    Friend Sub StartTimer()
        ' Creates the timer only once while one exists; DisposeTimer clears it so a later button
        ' press can create it again.
        If RefreshTimer Is Nothing Then
            RepeatPan(False)
            RefreshTimer = New System.Windows.Forms.Timer
            RefreshTimer.Interval = 300
            RefreshTimer.Enabled = True
        End If

    End Sub

    Friend Sub OnCenterClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles CenterButton.Click
        ' Centring must come before ComputeScaledBounds so the pixel rectangle used by the redraw
        ' reflects the new position.
        Call CenterPreview()
        Call ComputeScaledBounds()

        Call RedrawPreview(1)
    End Sub

    ''' <summary>
    ''' Opening any of the four drop-downs releases the pressed toolbar button.
    ''' </summary>
    Friend Sub OnComboDropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles SizeComboBox.DropDown, FontComboBox.DropDown, ColorComboBox.DropDown, StyleComboBox.DropDown
        Call ReleaseToolbarButton()
    End Sub

    Friend Sub AdvancePageCount()
        ' AdvancePageCount and ReloadPageSettings both only delegate to DrawGrid.
        Call DrawGrid()
    End Sub

    Friend Sub UpdateOverlayCursor(ByVal button As System.Windows.Forms.MouseButtons, ByVal x As Integer, ByVal y As Integer)
        Dim isOverPage As Boolean

        ' The cursor changes only while this form is the active form. HitTestPage reports through
        ' isOverPage whether the point is over the page, and the size-all cursor then marks it as
        ' draggable.
        If Object.ReferenceEquals(System.Windows.Forms.Form.ActiveForm, Me) Then
            Call HitTestPage(x, y, isOverPage)

            With OverlayPanel
                If Not isOverPage Then
                    .Cursor = Cursors.Default
                End If

                If isOverPage Then
                    .Cursor = Cursors.SizeAll
                End If

            End With

        End If

    End Sub

    Friend Sub CenterPage(ByRef x As Integer, ByRef y As Integer)
        ' Centres within the body area by adding half the leftover space to the base offset, using
        ' integer division. For BodyWidth 850, OffsetX 600 and ChildWidthRatio 0, x becomes 125.
        ' Results return through the ByRef parameters.
        x = ChildWidthRatio + ((BodyWidth - OffsetX) \ 2)
        y = ScrollOffset + ((BodyHeight - ColumnCount2) \ 2)
    End Sub

    Friend Sub OnToolbarButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MoveLeftButton.MouseDown, MoveUpButton.MouseDown, MoveRightButton.MouseDown, MoveDownButton.MouseDown, ShrinkButton.MouseDown, GrowButton.MouseDown
        ' The same sender is stored as both the current and the pressed button. Invalidate
        ' followed by Update repaints it immediately, before the timer starts.
        ToolbarButton = CType(sender, Button)
        PressedButton = CType(sender, Button)

        ToolbarButton.Invalidate()
        ToolbarButton.Update()
        Call StartTimer()
    End Sub

#End Region

#Region "Routines that actually draws various pieces of the data"

    Friend Sub OnPaintRuler(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PagePanel.Paint
        Dim labelFont As System.Drawing.Font
        Dim originX As Integer
        Dim label As String
        Dim gapTop, rightX, rulerTop, rulerBottom, textWidth As Integer
        Dim gapBottom, panelHeight, centerX, originY, leftX As Integer
        With e.Graphics

            ' Calculate some handy locations and drawing parameters
            labelFont = RulerPanel.Font
            panelHeight = PagePanel.ClientRectangle.Height
            ' FormatValue fills label by reference with the page height from OriginalBounds; a
            ' unit suffix is then appended.
            Call FormatValue(OriginalBounds.Height, label)

            If Not IsMetric Then
                label &= LayoutMode
            Else
                label &= MetricSuffix
            End If

            ' The measured text width becomes the vertical gap in the ruler, because the label is
            ' drawn rotated.
            textWidth = CInt(.MeasureString(label, _
                labelFont, RulerPanel.ClientRectangle.Width).Width)

            rulerTop = 0
            ' The vertical rule is broken around the label, with 6 pixels of space on each side.
            ' For a 200-pixel panel and a 40-pixel label, the gap runs from 74 to 126.
            gapTop = (panelHeight \ 2) - (textWidth \ 2) - 6
            gapBottom = (panelHeight \ 2) + (textWidth \ 2) + 6
            rulerBottom = panelHeight - 1
            centerX = PagePanel.ClientRectangle.Width \ 2
            leftX = centerX - 4
            rightX = centerX + 4

            ' Draw the black vertical and horizontal rules and the centering arrows
            .DrawLine(System.Drawing.Pens.Black, centerX, rulerTop, _
                centerX, gapTop)
            .DrawLine(System.Drawing.Pens.Black, centerX, gapBottom, _
                centerX, rulerBottom)

            ' Short horizontal end stops, 4 pixels either side of centre, at the top and bottom of
            ' the ruler.
            .DrawLine(System.Drawing.Pens.Black, leftX, rulerTop, _
                rightX, rulerTop)
            .DrawLine(System.Drawing.Pens.Black, leftX, rulerBottom, _
                rightX, rulerBottom)

            .DrawLine(System.Drawing.Pens.Black, leftX, rulerTop + 8, _
                centerX, rulerTop + 1)
            .DrawLine(System.Drawing.Pens.Black, rightX, rulerTop + 8, _
                centerX, rulerTop + 1)
            .DrawLine(System.Drawing.Pens.Black, leftX, rulerBottom - 8, _
                centerX, rulerBottom - 1)
            .DrawLine(System.Drawing.Pens.Black, rightX, rulerBottom - 8, _
                centerX, rulerBottom - 1)

            ' Setup the correct transformation
            originX = 0
            ' Moves the origin to just above the lower end of the gap; the 270-degree rotation
            ' then makes the label run upward through the gap.
            originY = gapBottom - 6 - 1
            .TranslateTransform(originX, originY)

            .RotateTransform(270)

            Call e.Graphics.DrawString(label, _
                labelFont, System.Drawing.Brushes.Black, 0, 0)

        End With
    End Sub

#End Region

#Region "Handles the creation of different kinds of text"

    Friend Sub RefreshUnitLabels()
        Dim unitSuffix As String
        ' Reads the units from the current region settings, so the labels follow the user's
        ' regional settings.
        IsMetric = System.Globalization.RegionInfo.CurrentRegion.IsMetric

        If IsMetric = False Then
            unitSuffix = ImageKey
        Else
            unitSuffix = CentimeterUnit
        End If

        ' Both group captions get the unit suffix that matches IsMetric.
        PreviewGroup.Text = SourceUrl & unitSuffix
        MarginGroup.Text = FileName & unitSuffix

        Call ShowValues()
        ' Invalidate plus Update repaints both panels at once, so the ruler picks up the new
        ' IsMetric before the button states are refreshed.
        PagePanel.Invalidate()
        PagePanel.Update()
        RulerPanel.Invalidate()
        RulerPanel.Update()
        Call UpdateButtonStates()
    End Sub

#End Region

#Region "Calculate the boundaries of the page"

    Friend Sub ComputeScaledBounds()
        Dim clientHeight As Integer

        Dim boundsWidth As Integer = OriginalBounds.Width
        Dim clientWidth As Integer
        Dim boundsHeight As Integer = OriginalBounds.Height
        With OverlayPanel.ClientRectangle
            clientWidth = .Width
            clientHeight = .Height
        End With

        ' Converts page-space values to overlay pixels by the ratio of client size to page bounds,
        ' with CInt rounding to nearest. For a page width of 850, a client width of 425 and a
        ' PreviewLeft of 100, SlotIndex becomes 50. A zero page width or height produces an
        ' infinite or NaN quotient, and CInt then throws OverflowException.
        SlotIndex = CInt((PreviewLeft * clientWidth) / boundsWidth)
        Offset = CInt((TotalPages * clientHeight) / boundsHeight)
        DisplayWidth = CInt((OffsetX * clientWidth) / boundsWidth)
        PageOffset = CInt((ColumnCount2 * clientHeight) / boundsHeight)
    End Sub

#End Region

#Region "Intialize Bitmap"

    Friend Sub PaintPreview()
        Dim hatch As System.Drawing.Drawing2D.HatchBrush
        Dim marginRegion As System.Drawing.Region
        Dim printableArea As Rectangle

        Dim isLandscape As Boolean
        isLandscape = Document.DefaultPageSettings.Landscape
        BackBufferGraphics.Clear(OverlayPanel.BackColor)

        ' We need to make some adjustments to the bounding rectangle depending
        ' on if we are printing in landscape or portrait mode
        marginRegion = New Region(OriginalBounds)
        ' The printable rectangle is extended by the marker's height in portrait and by its width
        ' in landscape, so the marker strip is not hatched.
        If Not isLandscape Then
            printableArea = New Rectangle(RowHeight, ChildHeightRatio, PageCount, _
                PanelBottom + ChildYOffset)
        End If

        If isLandscape Then
            printableArea = New Rectangle(RowHeight, ChildHeightRatio, _
                PageCount + ChildXOffsetRight, PanelBottom)
        End If

        ' What remains of the page bounds after this exclusion is the margin area, which is filled
        ' with a 25% black-on-light-grey hatch.
        marginRegion.Exclude(printableArea)
        hatch = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent25, _
            System.Drawing.Color.FromArgb(255, 0, 0, 0), System.Drawing.Color.FromArgb(255, 224, 224, 224))
        BackBufferGraphics.FillRegion(hatch, marginRegion)
        hatch.Dispose()
        hatch = Nothing
        marginRegion.Dispose()
        marginRegion = Nothing
        ' Draws the page image at the scaled position from ComputeScaledBounds, which must have
        ' run first.
        BackBufferGraphics.DrawImage(BackgroundImage, SlotIndex, Offset)

        Dim dashPen As Pen
        dashPen = New Pen(Color.Black)
        dashPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
        With dashPen
            ' A dash pattern of 4 units drawn and 2 units blank, in multiples of the pen width.
            .DashPattern = New Single() {4, 2}
        End With

        Dim pageArea As Rectangle
        pageArea = New Rectangle(SlotIndex, Offset, _
            DisplayWidth, PageOffset)

        BackBufferGraphics.DrawRectangle(dashPen, pageArea)
        dashPen.Dispose()
        dashPen = Nothing

        ' The marker is drawn last so it sits above the image and outline. The overlay is then
        ' repainted at once to show the buffer.
        Call DrawPageMarker(BackBufferGraphics)

        OverlayPanel.Invalidate()
        OverlayPanel.Update()
    End Sub

#End Region

    Friend Sub ClearDragFlag() Handles OverlayPanel.MouseUp
        If IsDraggingPage = True Then
            IsDraggingPage = False
        End If

    End Sub

#Region "Calculate what needs to be shown or not"

    Friend Sub LoadPrinterSettings(ByVal applyScaledSize As Boolean, ByRef cancelled As Boolean)
        ' Any error jumps to ErrorHandler, which logs it and resumes at ReportError, clearing the
        ' error. cancelled is False only when every step completes.
        On Error GoTo ErrorHandler

        ' Get the current bounds of the printer
        OriginalBounds = Document.DefaultPageSettings.Bounds

        ApplyPrinterMargins()
        ArrangePreview()
        ' The back buffer is disposed before it is recreated, so the buffer always matches the
        ' layout of the new settings.
        DisposeBackBuffer()
        CreateBackBuffer()
        LayoutPreview()
        LayoutControls()
        ComputeScaledSize(BodyWidth, BodyHeight, ScaledWidth, Opacity)

        If applyScaledSize = True Then
            OffsetX = ScaledWidth
            ColumnCount2 = Opacity
            CenterPreview()
        End If

        ' Called with zero offsets after any recentering, so the position goes through
        ' ClampAndMove before the labels and buttons are refreshed.
        ClampAndMove(0, 0)
        RefreshUnitLabels()

        UpdateButtonStates()

        cancelled = False

        Exit Sub
Abort:
        ' Both user answers in the error dialog end here, marking the load as cancelled and the
        ' preview as not ready to print.
        cancelled = True
        IsPrintReady = False

        Exit Sub
ReportError:
        ' From here on, further errors are ignored, so showing the dialog cannot re-enter the
        ' handler.
        On Error Resume Next

        Dim message As String
        message = ErrorMessages.Compose(CategoryName, True)

        Dim style As MsgBoxStyle
        ' With the standard enum values, OkCancel (1) Or YesNo (4) gives 5, which is RetryCancel,
        ' and Critical (16) Or Question (32) gives 48, which is Exclamation. The dialog therefore
        ' offers Retry and Cancel with a warning icon.
        style = MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question
        Dim answer As Integer
        answer = CInt(MsgBox(message, style))
        If (answer = MsgBoxResult.Retry) Then
            ' Retry does not rerun the load. The answer is only recorded in LoadErrorChoice (2 for
            ' Retry, 3 for Cancel) before cancelling.
            LoadErrorChoice = 2
            GoTo Abort
        End If

        If (answer = MsgBoxResult.Cancel) Then
            LoadErrorChoice = 3
            GoTo Abort
        End If

ErrorHandler:
        ErrorLog.Record()

        Resume ReportError

    End Sub

#End Region

#Region "Initialize form"

    ''' <summary>
    ''' Puts a new ButtonControl in place of an existing button, copying its parent, bounds and tab
    ''' index. The control is hidden while it is placed, then shown.
    ''' </summary>
    Friend Sub ReplaceControl(ByRef newControl As ButtonControl, ByVal controlName As String, ByRef oldButton As System.Windows.Forms.Button)
        newControl = New ButtonControl(False)

        With newControl
            .Name = controlName
            .Visible = False
            .Parent = oldButton.Parent
            .Bounds = oldButton.Bounds
            .TabIndex = oldButton.TabIndex
            .Visible = True
        End With
        ' The old button is disposed, and the caller's variable is cleared through the ByRef
        ' parameter.
        oldButton.Dispose()

        oldButton = Nothing

    End Sub

#End Region

    Friend Sub ReloadPageSettings()
        Call DrawGrid()
    End Sub

    Friend Sub ApplyPrinterMargins()
        Dim isSamePrinter As Boolean
        Dim defaultDocument As New System.Drawing.Printing.PrintDocument
        CalculatePrintMetrics()
        ' Compares this document with a fresh PrintDocument, which uses the default printer. Both
        ' the printer name and the paper kind must match for the printer to count as the same.
        isSamePrinter = (Document.PrinterSettings.PrinterName = defaultDocument.PrinterSettings.PrinterName) And _
            (Document.DefaultPageSettings.PaperSize.Kind = defaultDocument.DefaultPageSettings.PaperSize.Kind)

        If isSamePrinter AndAlso Document.DefaultPageSettings.Landscape <> defaultDocument.DefaultPageSettings.Landscape Then
            ' For the same printer with flipped orientation, LeftOffset is paired with RowCount
            ' and ColorIndex with DefaultZoom. These are the fields OnPrintClicked writes as
            ' left/top and right/bottom margins.
            SwapValues(LeftOffset, RowCount)
            SwapValues(ColorIndex, DefaultZoom)
        End If

        If Not isSamePrinter Then
            ' A different printer or paper size replaces all four margins with the page's hard
            ' margins, horizontal for left and right and vertical for top and bottom.
            LeftOffset = CInt(Document.DefaultPageSettings.HardMarginX)
            RowCount = CInt(Document.DefaultPageSettings.HardMarginY)
            ColorIndex = CInt(Document.DefaultPageSettings.HardMarginX)
            DefaultZoom = CInt(Document.DefaultPageSettings.HardMarginY)
        End If
    End Sub

#Region "Handles print setup"

    Friend Sub OnPageMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles OverlayPanel.MouseMove
        ' While not dragging, the mouse only updates the hover cursor; once a drag is under way,
        ' each move is passed to DragPage.
        If IsDraggingPage = False Then
            UpdateOverlayCursor(e.Button, e.X, e.Y)
        End If
        ' IsDraggingPage is a Boolean, so exactly one branch runs per move.
        If IsDraggingPage = True Then
            DragPage(e.Button, e.X, e.Y)
        End If
    End Sub

    Friend Sub DisposeTimer()
        If Not (RefreshTimer Is Nothing) Then
            ' The timer is disabled before disposal, and the field is set to Nothing so StartTimer
            ' can create a new one.
            RefreshTimer.Enabled = False
            RefreshTimer.Dispose()
            RefreshTimer = Nothing
        End If
    End Sub

#End Region

End Class
