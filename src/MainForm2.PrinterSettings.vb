' Keeps the print options on this form in step with Document and lays out and draws the page
' preview. ApplyPrinterSettings reads the chosen printer's settings, fills the paper, source,
' quality and copies combos, and selects rows and radio buttons that match DefaultPageSettings.
' OnOptionChecked writes radio-button choices back into DefaultPageSettings and reloads. That
' write-back is blocked while OptionsReady is False, which ApplyPrinterSettings holds until it
' ends. LayoutPreview, ArrangePreview and ComputeScaledSize derive page areas and panel bounds
' from OriginalBounds. The pan and size buttons, mouse handlers and CreateBackBuffer move the
' preview and draw it through Canvas.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Friend Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each of the three flags turns on one stage: sync the printer combo, warn about an invalid
    ''' printer or a plotter, and rebuild the option lists. failed ends False on normal and warning
    ''' exits and True only after the error prompt.
    ''' </summary>
    Friend Sub ApplyPrinterSettings(ByVal selectPrinter As Boolean, ByVal checkPrinter As Boolean, ByVal fillLists As Boolean, ByRef failed As Boolean)
        Dim printerName As String
        Dim copyText As String, sourceText As String
        Dim resolutionKind As PrinterResolutionKind
        Dim message As String
        Dim found As Boolean
        Dim style As MsgBoxStyle
        Dim copyLimit As Integer
        Dim currentKind As PrinterResolutionKind
        Dim answer As MsgBoxResult
        Dim index As Integer
        Dim useColor As Boolean
        Dim paperSize As PaperSize
        Dim resolution As PrinterResolution
        Dim sizeText As String
        Dim landscape As Boolean
        Dim i As Integer
        Dim paperSource As PaperSource

        DeviceSettings.LastElapsed += 1
        RenderOffset.Amount += 1.0F
        ' Any runtime error below jumps to ErrorHandler, which logs it and resumes at ErrorPrompt,
        ' so the Finish block still runs.
        On Error GoTo ErrorHandler
        ' OptionsReady stays False until Finish, so OnOptionChecked ignores the CheckedChanged
        ' events raised when radio buttons are set below and does not rewrite DefaultPageSettings.
        IsModified = False
        IsExpanded = False
        OptionsReady = False

        With Document
            If selectPrinter Then
                printerName = .PrinterSettings.PrinterName
                index = 0
                For i = 0 To TertiaryComboBox.Items.Count - 1
                    If TertiaryComboBox.Items(i).ToString = printerName Then
                        index = i
                        Exit For
                    End If
                Next
                TertiaryComboBox.SelectedIndex = index
                ' PrinterName is assigned only when it differs, so a matching printer is left
                ' untouched.
                If printerName <> TertiaryComboBox.Items(index).ToString Then
                    .PrinterSettings.PrinterName = TertiaryComboBox.Items(index).ToString
                End If
            End If

            If checkPrinter Then
                ' These flags are kept in form fields; IsChecked later decides whether the colour
                ' option can be honoured.
                IsPrinting = .PrinterSettings.IsValid
                IsDirty = .PrinterSettings.IsPlotter
                IsChecked = .PrinterSettings.SupportsColor
                If Not IsPrinting Then
                    message = TextMeasurer.FormatMessage(ThemeName, .PrinterSettings.PrinterName, False)
                    style = MsgBoxStyle.Exclamation
                    MsgBox(message, style)
                    ' An invalid printer shows a warning and jumps past the plotter check and all
                    ' list filling, yet still leaves with failed = False.
                    GoTo InvalidWarned
                End If
                If IsDirty Then
                    message = TextMeasurer.FormatMessage(BorderStyleName, .PrinterSettings.PrinterName, False)
                    style = MsgBoxStyle.Exclamation
                    MsgBox(message, style)
                    ' A plotter is reported but not treated as a failure; the lists are left as
                    ' they were.
                    GoTo PlotterWarned
                End If
            End If

            If fillLists Then
                'Paper sizes
                PrimaryComboBox.BeginUpdate()
                ' Each list is cleared and refilled inside BeginUpdate/EndUpdate, so the combo
                ' repaints once rather than once per added item.
                PrimaryComboBox.Items.Clear()
                For Each paperSize In .PrinterSettings.PaperSizes
                    PrimaryComboBox.Items.Add(paperSize.PaperName)
                Next
                PrimaryComboBox.EndUpdate()

                'Paper sources
                QuaternaryComboBox.BeginUpdate()
                QuaternaryComboBox.Items.Clear()
                For Each paperSource In .PrinterSettings.PaperSources
                    QuaternaryComboBox.Items.Add(paperSource.SourceName)
                Next
                QuaternaryComboBox.EndUpdate()

                'Print quality
                SecondaryComboBox.BeginUpdate()
                SecondaryComboBox.Items.Clear()
                SecondaryComboBox.Items.Add(HighQualityName)
                SecondaryComboBox.Items.Add(MediumQualityName)
                SecondaryComboBox.Items.Add(DraftQualityName)
                ' The three slots map quality rows High, Medium and Draft to positions in
                ' PrinterResolutions. A kind the printer lacks keeps slot value 0, and a repeated
                ' kind keeps its last position. For example, resolutions [Custom, Draft, High]
                ' give {2, 0, 1}.
                ReDim ResolutionIndexes(2)
                index = 0
                For Each resolution In .PrinterSettings.PrinterResolutions
                    resolutionKind = resolution.Kind
                    If resolutionKind = PrinterResolutionKind.High Then ResolutionIndexes(0) = index
                    If resolutionKind = PrinterResolutionKind.Medium Then ResolutionIndexes(1) = index
                    If resolutionKind = PrinterResolutionKind.Draft Then ResolutionIndexes(2) = index
                    index += 1
                Next
                SecondaryComboBox.EndUpdate()

                'Number of copies
                PageComboBox.BeginUpdate()
                PageComboBox.Items.Clear()
                ' The row count is capped at MaxCopies and raised to at least 1, so a printer
                ' reporting 0 still gets a single row, "  1".
                copyLimit = .PrinterSettings.MaximumCopies
                If copyLimit > MaxCopies Then copyLimit = MaxCopies
                ' Under Mono a CUPS printer reports 0 copies; one copy can always be printed.
                If copyLimit < 1 Then copyLimit = 1
                For index = 1 To copyLimit
                    copyText = CStr(index)
                    ' Single digits get two leading spaces, so 7 becomes "  7" while 12 stays
                    ' "12".
                    If index < 10 Then copyText = Space(2) & copyText
                    PageComboBox.Items.Add(copyText)
                Next
                PageComboBox.EndUpdate()

                'Select the current paper size
                If PrimaryComboBox.Items.Count > 0 Then
                    sizeText = .DefaultPageSettings.PaperSize.PaperName
                    index = 0
                    found = False
                    ' Positions count in the same order the combo items were added, so index
                    ' matches the combo row. Sizes are compared by name: under Mono the default
                    ' paper's kind and width differ from its entry in the list, whose first entry
                    ' (Custom) has no size to print on.
                    For Each paperSize In .PrinterSettings.PaperSizes
                        If paperSize.PaperName = sizeText Then
                            PrimaryComboBox.SelectedIndex = index
                            found = True
                            Exit For
                        End If
                        index += 1
                    Next
                    ' When no name matches, the first row is selected and Document gets the first
                    ' listed size, so the combo and the document agree. The list cannot be empty
                    ' here because the combo was filled from it.
                    If Not found Then
                        PrimaryComboBox.SelectedIndex = 0
                        .DefaultPageSettings.PaperSize = .PrinterSettings.PaperSizes(0)
                    End If
                End If

                'Select the current paper source
                If QuaternaryComboBox.Items.Count > 0 Then
                    ' Sources are matched by their ToString text rather than by object identity,
                    ' because the default's object and the listed ones are compared as separate
                    ' instances.
                    sourceText = .DefaultPageSettings.PaperSource.ToString
                    index = 0
                    found = False
                    For Each paperSource In .PrinterSettings.PaperSources
                        If paperSource.ToString = sourceText Then
                            QuaternaryComboBox.SelectedIndex = index
                            found = True
                            Exit For
                        End If
                        index += 1
                    Next
                    If Not found Then
                        QuaternaryComboBox.SelectedIndex = 0
                        .DefaultPageSettings.PaperSource = .PrinterSettings.PaperSources(0)
                    End If
                End If

                'Select the current print quality
                index = 1
                currentKind = .DefaultPageSettings.PrinterResolution.Kind
                If currentKind = PrinterResolutionKind.High Then index = 0
                If currentKind = PrinterResolutionKind.Medium Then index = 1
                If currentKind = PrinterResolutionKind.Draft Then index = 2
                SecondaryComboBox.SelectedIndex = index
                ' The resolution is always replaced by the one mapped from the selected row. With
                ' map {2, 0, 1}, a Custom default selects Medium and gets PrinterResolutions(0).
                .DefaultPageSettings.PrinterResolution = .PrinterSettings.PrinterResolutions(ResolutionIndexes(index))

                'Colour
                If Not IsChecked Then QuaternaryRadioButton.Checked = True
                If IsChecked Then
                    useColor = .DefaultPageSettings.Color
                    If useColor Then TertiaryRadioButton.Checked = True
                    If Not useColor Then QuaternaryRadioButton.Checked = True
                End If

                'Orientation
                landscape = .DefaultPageSettings.Landscape
                ' Exactly one orientation button is checked, based on Landscape.
                If Not landscape Then PrimaryRadioButton.Checked = True
                If landscape Then SecondaryRadioButton.Checked = True

                'Copies
                index = 0
                ' The copies row is the one whose numeric value equals MaxWidth; if none matches,
                ' row 0 (one copy) is selected.
                For i = 0 To PageComboBox.Items.Count - 1
                    If MaxWidth = CInt(PageComboBox.Items(i)) Then
                        index = i
                        Exit For
                    End If
                Next
                PageComboBox.SelectedIndex = index
            End If
        End With
        failed = False
        GoTo Done
' Both warning labels reach Done and then Finish with failed = False, the same as a normal run.
PlotterWarned:
        failed = False
        GoTo Done
InvalidWarned:
        failed = False
Done:
        GoTo Finish
' Reached only from ErrorPrompt: it marks the failure, clears IsPrintReady, then falls through
' into Finish.
Retry:
        failed = True
        IsPrintReady = False
Finish:
        ' Finish runs on every exit, errors included, so the three flags cleared at the start are
        ' always set back to True.
        UpdateButtonStates()
        IsModified = True
        IsExpanded = True
        OptionsReady = True
        Exit Sub
ErrorPrompt:
        ' Errors raised while composing or showing the prompt are ignored, so the handler is not
        ' entered again from inside itself.
        On Error Resume Next
        message = ErrorMessages.Compose(ErrorContext, True)
        style = MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation
        answer = MsgBox(message, style)
        ' A RetryCancel box returns only Retry or Cancel. Both lead to the Retry label and differ
        ' only in ErrorChoice, 2 or 3.
        If answer = MsgBoxResult.Retry Then
            ErrorChoice = 2
            GoTo Retry
        End If
        If answer = MsgBoxResult.Cancel Then
            ErrorChoice = 3
            GoTo Retry
        End If
ErrorHandler:
        ' The error is recorded first; Resume then clears the error state and continues at the
        ' prompt.
        ErrorLog.Record()
        Resume ErrorPrompt
    End Sub

    ''' <summary>
    ''' Each of the seven handled buttons picks an image list and a base index (0 or 3), so images
    ''' is never Nothing when drawn. The image is drawn at the button's top-left corner.
    ''' </summary>
    Friend Sub PaintButtonImage(ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MoveDownButton.Paint, GrowButton.Paint, MoveUpButton.Paint, MoveLeftButton.Paint, CenterButton.Paint, ShrinkButton.Paint, MoveRightButton.Paint
        Dim imageIndex As Integer
        Dim images As ImageList = Nothing
        Dim paintedButton As Button = CType(Sender, Button)
        If paintedButton Is MoveLeftButton Then
            images = ThumbnailImageList
            imageIndex = 0
        End If
        If paintedButton Is MoveUpButton Then
            images = ToolbarImageList
            imageIndex = 0
        End If
        If paintedButton Is MoveRightButton Then
            images = ThumbnailImageList
            imageIndex = 3
        End If
        If paintedButton Is MoveDownButton Then
            images = ToolbarImageList
            imageIndex = 3
        End If
        If paintedButton Is CenterButton Then
            images = StateImageList
            imageIndex = 0
        End If
        If paintedButton Is ShrinkButton Then
            images = IconImageList
            imageIndex = 0
        End If
        If paintedButton Is GrowButton Then
            images = IconImageList
            imageIndex = 3
        End If
        ' An enabled button moves one image forward only when it is ToolbarButton; otherwise it
        ' keeps its base image.
        If paintedButton.Enabled Then
            If paintedButton Is ToolbarButton Then
                imageIndex += 1
            Else
                imageIndex += 0
            End If
        End If
        ' Each image list keeps a base image at 0 or 3, and the disabled look is two places on.
        ' For example, a disabled MoveDownButton draws ToolbarImageList image 5.
        If Not paintedButton.Enabled Then imageIndex += 2
        e.Graphics.DrawImage(images.Images(imageIndex), 0, 0)
    End Sub

    ''' <summary>
    ''' Only a left press that lands on the page starts a drag; right and other buttons do nothing.
    ''' </summary>
    Friend Sub OnCanvasMouseDown(ByVal mouseButton As System.Windows.Forms.MouseButtons, ByVal mouseX As Integer, ByVal mouseY As Integer)
        Dim hit As Boolean
        Select Case mouseButton
            Case MouseButtons.Left
                HitTestPage(mouseX, mouseY, hit)
                ' The pan offsets and the press position are stored only on a hit, and IsDraggingPage
                ' is set with them.
                If hit Then
                    OverlayPanel.Cursor = Cursors.SizeAll
                    ' The current pan offsets, PreviewLeft and TotalPages, are kept as the drag
                    ' origin together with the press position, for use while the drag lasts.
                    DragOriginLeft = PreviewLeft
                    DragOriginTop = TotalPages
                    MousePressX = mouseX
                    MousePressY = mouseY
                    IsDraggingPage = True
                    Exit Sub
                End If
            Case MouseButtons.Right
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' This runs on mouse-up of the six pan and size buttons and ends the repeating step.
    ''' </summary>
    Friend Sub OnToolbarButtonMouseUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MoveLeftButton.MouseUp, MoveUpButton.MouseUp, MoveRightButton.MouseUp, MoveDownButton.MouseUp, GrowButton.MouseUp, ShrinkButton.MouseUp
        ' Both counters are bumped before the repeat is released.
        PreviewSettings.MoveCount += 1
        ScaleTracker.Amount += 1.0F
        ReleaseToolbarButton()
    End Sub

    ''' <summary>
    ''' Exactly one of the three blocks runs, chosen by whether both page sides are at least 787
    ''' units and by orientation. Each block sets the same group of fields.
    ''' </summary>
    Friend Sub LayoutPreview()
        Dim isLarge As Boolean
        Dim pageWidth As Integer = OriginalBounds.Width
        Dim isLandscape As Boolean
        Dim pageHeight As Integer = OriginalBounds.Height
        isLarge = pageWidth >= 787 And pageHeight >= 787
        isLandscape = Document.DefaultPageSettings.Landscape
        ' Small pages zero the strip fields, and the body is the page minus the four margins.
        If Not isLarge Then
            Weight = 0
            Indent = 0
            FooterRightMargin = 0
            ColumnCount = 0
            FooterWidth = 0
            ClientAreaValid = 0
            ChildWidthRatio = LeftOffset
            ScrollOffset = TopOffset
            Elevation = ColorIndex
            BodyBottomMargin = DefaultZoom
            BodyWidth = pageWidth - ChildWidthRatio - Elevation
            BodyHeight = pageHeight - ScrollOffset - BodyBottomMargin
        End If
        If isLarge And Not isLandscape Then
            Weight = LeftOffset
            FooterRightMargin = ColorIndex
            ColumnCount = DefaultZoom
            FooterWidth = pageWidth - Weight - FooterRightMargin
            ' Large portrait pages reserve a bottom strip of 8% of the height. For example, height
            ' 1169 gives CInt(93.52) = 94, and the body's bottom margin becomes DefaultZoom + 94.
            ClientAreaValid = CInt(pageHeight * 0.08F)
            Indent = pageHeight - DefaultZoom - ClientAreaValid
            ChildWidthRatio = LeftOffset
            ScrollOffset = TopOffset
            Elevation = ColorIndex
            BodyBottomMargin = DefaultZoom + ClientAreaValid
            BodyWidth = pageWidth - ChildWidthRatio - Elevation
            BodyHeight = pageHeight - ScrollOffset - BodyBottomMargin
        End If
        If isLarge And isLandscape Then
            Indent = TopOffset
            FooterRightMargin = ColorIndex
            ColumnCount = DefaultZoom
            ' Large landscape pages reserve a right strip of 8% of the width. For example, width
            ' 1169 gives 94, and the body's right margin becomes ColorIndex + 94.
            FooterWidth = CInt(pageWidth * 0.08F)
            Weight = pageWidth - ColorIndex - FooterWidth
            ClientAreaValid = pageHeight - Indent - ColumnCount
            ChildWidthRatio = LeftOffset
            ScrollOffset = TopOffset
            Elevation = ColorIndex + FooterWidth
            BodyBottomMargin = DefaultZoom
            BodyWidth = pageWidth - ChildWidthRatio - Elevation
            BodyHeight = pageHeight - ScrollOffset - BodyBottomMargin
        End If
    End Sub

    ''' <summary>
    ''' The offsets are clamped before the scaled bounds are computed, so the redraw never uses an
    ''' out-of-range offset.
    ''' </summary>
    Friend Sub PanPreview(ByVal deltaX As Integer, ByVal deltaY As Integer)
        PreviewLeft += deltaX
        TotalPages += deltaY
        ClampOffsets()
        ComputeScaledBounds()
        RedrawPreview(1)
    End Sub

    Friend Sub OnOptionChecked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PrimaryRadioButton.CheckedChanged, SecondaryRadioButton.CheckedChanged, TertiaryRadioButton.CheckedChanged, QuaternaryRadioButton.CheckedChanged
        Dim failed As Boolean
        If IsAutoSized AndAlso OptionsReady AndAlso CType(Sender, RadioButton).Checked Then
            With Document.DefaultPageSettings
                If Sender Is TertiaryRadioButton Then .Color = True
                If Sender Is QuaternaryRadioButton Then .Color = False
                If Sender Is PrimaryRadioButton Then .Landscape = False
                If Sender Is SecondaryRadioButton Then .Landscape = True
            End With
            SetBusyState(1)
            LoadPrinterSettings(False, failed)
            If failed Then
                DiscardChanges()
                Close()
                Exit Sub
            End If
            SetBusyState(2)
        End If
    End Sub

    ''' <summary>
    ''' Arrow buttons pan 4 units per call. Shrink and grow step by 8 by 6, or by FastStepX and
    ''' HoverDelay when fast. A disabled or unlisted button does nothing.
    ''' </summary>
    Friend Sub RepeatPan(ByVal fast As Boolean)
        Dim stepY As Integer
        Dim stepX As Integer
        Dim activeButton As Button = PressedButton
        If activeButton.Enabled Then
            If activeButton Is MoveLeftButton Then PanPreview(-4, 0)
            If activeButton Is MoveRightButton Then PanPreview(4, 0)
            If activeButton Is MoveUpButton Then PanPreview(0, -4)
            If activeButton Is MoveDownButton Then PanPreview(0, 4)
            If Not fast Then
                stepX = 8
                stepY = 6
            End If
            If fast Then
                stepX = FastStepX
                stepY = HoverDelay
            End If
            If activeButton Is ShrinkButton Then ClampAndMove(-stepX, -stepY)
            If activeButton Is GrowButton Then ClampAndMove(stepX, stepY)
        End If
    End Sub

    ''' <summary>
    ''' The longer page side is scaled so that 1169 units fill the maximum preview size, and larger
    ''' pages are capped at that size. The other side keeps the page's aspect ratio using integer
    ''' division. A square page takes the width branch.
    ''' </summary>
    Friend Sub ArrangePreview()
        Dim pageWidth As Integer
        Dim areaLeft As Integer, previewWidth As Integer
        ClosingCounter.Count += 1
        pageWidth = OriginalBounds.Width
        Dim pageHeight As Integer = OriginalBounds.Height
        Dim areaTop As Integer, previewHeight As Integer
        If pageWidth >= pageHeight Then
            previewWidth = MaxPreviewWidth * pageWidth \ 1169
            If previewWidth > MaxPreviewWidth Then previewWidth = MaxPreviewWidth
            ' For example, a 1169 by 827 page gets the full MaxPreviewWidth and a height of 827 *
            ' MaxPreviewWidth \ 1169.
            previewHeight = pageHeight * previewWidth \ pageWidth
        End If
        If pageWidth < pageHeight Then
            previewHeight = MaxPreviewHeight * pageHeight \ 1169
            If previewHeight > MaxPreviewHeight Then previewHeight = MaxPreviewHeight
            previewWidth = pageWidth * previewHeight \ pageHeight
        End If
        Dim area As Rectangle = QuaternaryPanel.ClientRectangle
        ' The preview and its rulers are centred in QuaternaryPanel. For example, width 500,
        ' RulerWidth 20 and previewWidth 300 give a left edge of 90.
        areaLeft = (area.Width - (RulerWidth + previewWidth)) \ 2
        areaTop = (area.Height - (RulerHeight + previewHeight)) \ 2
        ' The panels are hidden while their bounds change and shown again afterwards, so
        ' intermediate positions are not painted.
        PagePanel.Visible = False
        RulerPanel.Visible = False
        OverlayPanel.Visible = False
        PagePanel.Bounds = New Rectangle(areaLeft, areaTop + RulerHeight, RulerWidth, previewHeight)
        RulerPanel.Bounds = New Rectangle(areaLeft + RulerWidth, areaTop, previewWidth, RulerHeight)
        OverlayPanel.Bounds = New Rectangle(areaLeft + RulerWidth, areaTop + RulerHeight, previewWidth, previewHeight)
        ' The two ruler panels are moved 4 pixels toward the overlay after their bounds are set.
        PagePanel.Left += -4
        RulerPanel.Top += -4
        PagePanel.Invalidate()
        PagePanel.Update()
        RulerPanel.Invalidate()
        RulerPanel.Update()
        PagePanel.Visible = True
        RulerPanel.Visible = True
        OverlayPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Outside the selected tab nothing is hit. Otherwise Rectangle.Contains includes the left and
    ''' top edges but excludes the right and bottom ones.
    ''' </summary>
    Friend Sub HitTestPage(ByVal mouseX As Integer, ByVal mouseY As Integer, ByRef isHit As Boolean)
        DeviceSettings.LastElapsed += 1
        If Not IsSelectedTab Then
            isHit = False
            Exit Sub
        End If
        Dim pageRect As New Rectangle(SlotIndex, Offset, DisplayWidth, PageOffset)
        isHit = pageRect.Contains(mouseX, mouseY)
    End Sub

    Friend Sub CreateBackBuffer()
        BufferCounter.Count += 1
        With OverlayPanel
            ' The bitmap matches the form's client size and uses the overlay panel's graphics for
            ' its resolution. Each call replaces Canvas and BackBufferGraphics.
            Using overlayGraphics As System.Drawing.Graphics = .CreateGraphics()
                Me.Canvas = New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height, overlayGraphics)
            End Using
        End With
        BackBufferGraphics = System.Drawing.Graphics.FromImage(Canvas)
        With BackBufferGraphics
            ' SourceCopy makes each draw replace destination pixels instead of blending with them,
            ' and NearestNeighbor scales without smoothing.
            .CompositingMode = CompositingMode.SourceCopy
            .InterpolationMode = InterpolationMode.NearestNeighbor
            .PageUnit = GraphicsUnit.Display
            .PixelOffsetMode = PixelOffsetMode.None
        End With
    End Sub

    Friend Sub MainForm2_Activated(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MiscUtilities.TickStatistics()
        FontSettings.Count += 1
        Counters.Scale += 1.0F
        ' ActivationState moves from 0 to 1 on the first activation while IsSelectedTab holds, so
        ' enabling, cursor reset, focus and placement happen only once.
        If IsSelectedTab AndAlso ActivationState = 0 Then
            ActivationState = 1
            Me.Enabled = True
            System.Windows.Forms.Cursor.Current = Cursors.Default
            PrintButton.Select()
            DesktopLocation = CellValue.PreviewBounds.Location
        End If
    End Sub

    Friend Sub OnControlLostFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PageComboBox.LostFocus, OptionsButton.LostFocus, PrintButton.LostFocus, PreviewButton.LostFocus, PrimaryComboBox.LostFocus, SecondaryComboBox.LostFocus, PrimaryRadioButton.LostFocus, SecondaryRadioButton.LostFocus, TertiaryRadioButton.LostFocus, QuaternaryRadioButton.LostFocus, TertiaryComboBox.LostFocus, QuaternaryComboBox.LostFocus, MoveDownButton.LostFocus, GrowButton.LostFocus, MoveUpButton.LostFocus, MoveLeftButton.LostFocus, CenterButton.LostFocus, ShrinkButton.LostFocus, MoveRightButton.LostFocus
        Dim lostControl As Control = CType(Sender, Control)
        ' CurrentControl is cleared before the highlight update, so the helper receives Nothing as
        ' the current control.
        CurrentControl = Nothing
        HighlightHelper.UpdateHighlight(2, lostControl, LastControl, CurrentControl)
        FocusHelper.ClearFocus()
    End Sub

    Friend Sub CenterButton_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CenterButton.MouseDown
        ' The values are read before being incremented, so Position uses the old ones. For
        ' example, 4 and 2.0 give Position 6 and leave the counters at 5 and 3.0.
        Dim count As Integer = Counter.PageCount
        Dim amount As Single = StatusFormat.Amount
        Counter.PageCount = count + 1
        StatusFormat.Amount = amount + 1.0F
        ScrollState.Position = count + CInt(amount)
        ' Invalidate followed by Update repaints the button immediately through PaintButtonImage.
        CenterButton.Invalidate()
        CenterButton.Update()
    End Sub

    ''' <summary>
    ''' State 1 saves the cursor and shows the wait cursor; state 2 restores the saved cursor, so
    ''' the calls need to come in pairs. Any other value only bumps the counter.
    ''' </summary>
    Friend Sub SetBusyState(ByVal state As Integer)
        PrintLayout.CopyCount += 1
        If state = 1 Then
            IsLocked = True
            HoverCursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor
            UpdateButtonStates()
        End If
        ' Buttons are updated before the cursor is restored, while IsLocked is already False.
        If state = 2 Then
            IsLocked = False
            UpdateButtonStates()
            Me.Cursor = HoverCursor
        End If
    End Sub

    Friend Sub HideHelpIcon()
        IconOverlay.Instance.HideIcon()
    End Sub

    ''' <summary>
    ''' Fits a box whose height is 0.8 of its width inside the page. For example, 1000 by 900 gives
    ''' 1000 by 800, while 1000 by 600 gives Fix(600 / 0.8) = 750 by 600, because 800 would not fit.
    ''' </summary>
    Friend Sub ComputeScaledSize(ByVal pageWidth As Integer, ByVal pageHeight As Integer, ByRef resultWidth As Integer, ByRef resultHeight As Integer)
        Dim widthForHeight As Integer = CInt(Fix(pageHeight / 0.8F))
        Dim heightForWidth As Integer = CInt(pageWidth * 0.8F)
        If heightForWidth <= pageHeight Then
            resultWidth = pageWidth
            resultHeight = heightForWidth
        Else
            resultWidth = widthForHeight
            resultHeight = pageHeight
        End If
    End Sub

End Class
