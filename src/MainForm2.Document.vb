Imports System.Drawing.Printing

Partial Friend Class MainForm2
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Mode Recognition"

    ''' <summary>
    ''' Does nothing unless a document exists and IsPrintReady is set.
    ''' </summary>
    Friend Sub CopyDocumentSettings()
        If Document Is Nothing Then Return
        If IsPrintReady = False Then Return

        With Document
            ' Choices are stored as text because RestoreDocumentSettings finds them again by
            ' comparing ToString results.
            TimingState.PrinterName = .PrinterSettings.PrinterName
            TimerState.PaperSizeName = .DefaultPageSettings.PaperSize.ToString
            BannerSettings.CaptionText = .DefaultPageSettings.PaperSource.ToString
            PreviewSettings2.SourceDirectory = .DefaultPageSettings.PrinterResolution.ToString
            FlagHolder.UseColor = .DefaultPageSettings.Color
            FileExtensions.Landscape = .DefaultPageSettings.Landscape

            WidthSettings.MaxWidth = MaxWidth

            ' The copies choice goes to the document and the Print button before the layout values
            ' below are copied.
            ApplyCopies()

            ScaleSettings.PageScale = PageScale
            ZoomSettings.ScaleFactor = ScaleFactor
            GraphemeResources.MarginTop = MarginTop
            Counter.MarginBottom = MarginBottom
            MessageTexts.SavedLeftMargin = LeftOffset
            BufferSizes.WriteBufferSize = RowCount
            FileTypeExtensions.ColorIndex = ColorIndex
            ListCache.SavedBottomMargin = DefaultZoom
            Counters2.LastPageIndex = PreviewLeft
            PagingSettings.TotalPages = TotalPages
            OffsetSettings.SavedPictureWidth = OffsetX
            DrawingSettings.ColumnCount = ColumnCount2
        End With
    End Sub

    ''' <summary>
    ''' Restores the printer choices saved by CopyDocumentSettings. Each choice is matched by its
    ''' ToString text, and the first match wins. If no entry matches, that setting keeps its current
    ''' value.
    ''' </summary>
    Friend Sub RestoreDocumentSettings()
        Dim paperSize As PaperSize
        Dim resolution As PrinterResolution
        Dim source As PaperSource

        With Document
            .PrinterSettings.PrinterName = TimingState.PrinterName

            ' If the saved printer name is not valid, none of the saved choices or layout values
            ' are applied, and only ApplyCopies runs.
            If .PrinterSettings.IsValid Then
                For Each paperSize In .PrinterSettings.PaperSizes
                    If paperSize.ToString = TimerState.PaperSizeName Then
                        .DefaultPageSettings.PaperSize = paperSize
                        Exit For
                    End If
                Next

                For Each source In .PrinterSettings.PaperSources
                    If source.ToString = BannerSettings.CaptionText Then
                        .DefaultPageSettings.PaperSource = source
                        Exit For
                    End If
                Next

                For Each resolution In .PrinterSettings.PrinterResolutions
                    If resolution.ToString = PreviewSettings2.SourceDirectory Then
                        .DefaultPageSettings.PrinterResolution = resolution
                        Exit For
                    End If
                Next

                ' Color is on only when the printer supports it and the saved choice was color.
                .DefaultPageSettings.Color = .PrinterSettings.SupportsColor And FlagHolder.UseColor
                .DefaultPageSettings.Landscape = FileExtensions.Landscape

                ' MaxWidth (the copies) is restored before ApplyCopies, and the saved layout values are
                ' assigned after it.
                MaxWidth = WidthSettings.MaxWidth

                ApplyCopies()

                PageScale = ScaleSettings.PageScale
                ScaleFactor = ZoomSettings.ScaleFactor
                MarginTop = GraphemeResources.MarginTop
                MarginBottom = Counter.MarginBottom
                LeftOffset = MessageTexts.SavedLeftMargin
                RowCount = BufferSizes.WriteBufferSize
                ColorIndex = FileTypeExtensions.ColorIndex
                DefaultZoom = ListCache.SavedBottomMargin
                PreviewLeft = Counters2.LastPageIndex
                TotalPages = PagingSettings.TotalPages
                OffsetX = OffsetSettings.SavedPictureWidth
                ColumnCount2 = DrawingSettings.ColumnCount
                ' ApplyCopies has already run, so the call at the end is skipped.
                Exit Sub
            End If
        End With

        ApplyCopies()
    End Sub

    Friend Sub Document_QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs) _
        Handles Document.QueryPageSettings
    End Sub

    ''' <summary>
    ''' The label stays blank unless printing is active and IsDirty is not set. Update forces the
    ''' new text to paint immediately.
    ''' </summary>
    Friend Sub ShowValue(ByVal value As Single, ByVal targetLabel As Label)
        Dim text As String

        If IsPrinting And IsDirty = False Then
            FormatValue(value, text)
        Else
            text = ""
        End If

        targetLabel.Text = text
        targetLabel.Update()
    End Sub

    ''' <summary>
    ''' The bitmap is DisplayWidth by PageOffset and takes its resolution from the overlay panel's
    ''' graphics. Rendering settings favour speed over quality.
    ''' </summary>
    Friend Sub CreatePreviewBuffer()
        BackgroundImage = New Bitmap(DisplayWidth, PageOffset, OverlayPanel.CreateGraphics)
        PreviewGraphics = Graphics.FromImage(BackgroundImage)

        With PreviewGraphics
            .CompositingMode = Drawing2D.CompositingMode.SourceOver
            .CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
            .InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            .PageUnit = GraphicsUnit.Display
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.None
            .SmoothingMode = Drawing2D.SmoothingMode.None
        End With

        ' Areas left undrawn match the panel background.
        PreviewGraphics.Clear(OverlayPanel.BackColor)

        PreviewRenderer.RenderPreview(BackgroundImage, PreviewGraphics, 3)
    End Sub

#Region "Buttons"

    Friend Sub Control_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) _
        Handles PageComboBox.MouseEnter, OptionsControl.MouseEnter, PrintButton.MouseEnter, _
        ApplyButton.MouseEnter, SizeComboBox.MouseEnter, FontComboBox.MouseEnter, _
        LeftRadio.MouseEnter, RightRadio.MouseEnter, TopRadio.MouseEnter, _
        BottomRadio.MouseEnter, ColorComboBox.MouseEnter, StyleComboBox.MouseEnter, _
        ItemPicker.MouseEnter, ShapePicker.MouseEnter, WidgetPicker.MouseEnter, _
        LayoutPicker.MouseEnter, FramePicker.MouseEnter, GridPicker.MouseEnter, _
        EdgePicker.MouseEnter
        With Me
            Dim enteredControl As Control = CType(sender, Control)
            ' LastControl is set first, so Highlight receives the entered control in both its
            ' second and third positions.
            LastControl = enteredControl

            HighlightHelper.UpdateHighlight(3, enteredControl, LastControl, CurrentControl)

            DeactivateHelper.SetActive(False)

            StatusHelper.UpdateStatus()
        End With
    End Sub

    ''' <summary>
    ''' Offsets are computed from DragOriginLeft and DragOriginTop, not from their previous values. For
    ''' example, DragOriginLeft 2 with deltaX -1 gives PreviewLeft 1. They are validated before the
    ''' bounds and preview are recomputed.
    ''' </summary>
    Friend Sub MovePage(ByVal deltaX As Integer, ByVal deltaY As Integer)
        PreviewLeft = DragOriginLeft + deltaX
        TotalPages = DragOriginTop + deltaY

        ClampOffsets()
        ComputeScaledBounds()
        RedrawPreview(1)
    End Sub
#End Region

#End Region

#Region "Drawing"

    Friend Sub PrintButton_EnabledChanged(ByVal sender As Object, _
                              ByVal e As EventArgs) Handles PrintButton.EnabledChanged
        With PrintButton
            ' When disabled, the button takes the Apply button's colour.
            If .Enabled Then
                .BackColor = MeasurementSet.GuideColor
            Else : .BackColor = ApplyButton.BackColor
            End If
        End With
    End Sub

#End Region

#Region "Controling"

    Friend Sub PageComboBox_SelectedIndexChanged(ByVal sender As Object, _
                              ByVal e As EventArgs) Handles PageComboBox.SelectedIndexChanged
        With PageComboBox
            ' Only in auto-size mode does a selection change MaxWidth. The selected item must
            ' convert to Integer.
            If IsAutoSized = True Then
                MaxWidth = CType(.Items(.SelectedIndex), Integer)

                ApplyCopies()
            End If
        End With
    End Sub

#End Region

#Region "Cleaning"

    ''' <summary>
    ''' References are set to Nothing after disposal, so a second call does nothing. This clears the
    ''' same ClipRegionHelpers fields as DisposePageBuffer.
    ''' </summary>
    Friend Sub DisposePreviewBuffer()
        If PreviewGraphics IsNot Nothing Then
            PreviewGraphics.Dispose()
            PreviewGraphics = Nothing
            ClipRegionHelpers.Graphics2 = Nothing
        End If

        If BackgroundImage IsNot Nothing Then
            BackgroundImage.Dispose()
            BackgroundImage = Nothing
            ClipRegionHelpers.Image2 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Like DisposePreviewBuffer, this clears ClipRegionHelpers.Graphics2 and Image2 whichever
    ''' buffer they held.
    ''' </summary>
    Friend Sub DisposePageBuffer()
        If PageGraphics IsNot Nothing Then
            PageGraphics.Dispose()
            PageGraphics = Nothing
            ClipRegionHelpers.Graphics2 = Nothing
        End If

        If PageImage IsNot Nothing Then
            PageImage.Dispose()
            PageImage = Nothing
            ClipRegionHelpers.Image2 = Nothing
        End If
    End Sub

#End Region

#Region "Mouse pointer functions"

    Friend Sub Control_MouseLeave(ByVal sender As Object, _
                              ByVal e As EventArgs) _
        Handles PageComboBox.MouseLeave, OptionsControl.MouseLeave, PrintButton.MouseLeave, _
        ApplyButton.MouseLeave, SizeComboBox.MouseLeave, FontComboBox.MouseLeave, _
        LeftRadio.MouseLeave, RightRadio.MouseLeave, TopRadio.MouseLeave, _
        BottomRadio.MouseLeave, ColorComboBox.MouseLeave, StyleComboBox.MouseLeave, _
        LeftPanel.MouseLeave, RightPanel.MouseLeave, HintLabel2.MouseLeave, _
        NameLabel.MouseLeave, WidthLabel.MouseLeave, HeightLabel.MouseLeave, _
        OffsetLabel.MouseLeave, ItemPicker.MouseLeave, ShapePicker.MouseLeave, _
        WidgetPicker.MouseLeave, LayoutPicker.MouseLeave, FramePicker.MouseLeave, _
        GridPicker.MouseLeave, OverlayPanel.MouseLeave, EdgePicker.MouseLeave
        HideHelpIcon()
    End Sub

    Friend Sub SwapValues(ByRef first As Integer, ByRef second As Integer)
        Dim temp As Integer = first
        first = second
        second = temp
    End Sub

    ''' <summary>
    ''' The field is cleared before the repaint, so the button redraws without being the toolbar
    ''' button. The local copy keeps it reachable for that repaint.
    ''' </summary>
    Friend Sub ReleaseToolbarButton()
        With Me
            DisposeTimer()

            Dim button As Button = ToolbarButton
            ToolbarButton = Nothing

            If button IsNot Nothing Then
                ' Invalidate with Update repaints at once instead of waiting for the message loop.
                button.Invalidate()
                button.Update()
            End If
        End With
    End Sub

    Friend Sub MainForm2_Deactivate(ByVal sender As Object, _
                               ByVal e As EventArgs) Handles Me.Deactivate
        DeactivateHelper.SetActive(False)
    End Sub

#End Region

#Region "Dialogs"

    ''' <summary>
    ''' SetBusyState(2) is reached only when neither settings step sets cancel. On cancel the method
    ''' returns with busy state 1 still in effect.
    ''' </summary>
    Friend Sub InitializeDocument(ByRef cancel As Boolean)
        ResetDocument()

        ' A new document replaces the old one after ResetDocument. It defaults to landscape.
        Document = New PrintDocument
        With Document
            .DocumentName = IndexTable.TitleSource.Text

            With .DefaultPageSettings
                .Landscape = True
            End With
        End With

        MaxWidth = 1

        OriginalBounds = Rectangle.Empty
        SetBusyState(1)

        ApplyPrinterSettings(True, True, True, cancel)
        If cancel = True Then Exit Sub

        LoadPrinterSettings(True, cancel)
        If cancel = True Then Exit Sub

        SetBusyState(2)

    End Sub

#End Region

#Region "Setup, preview and printing"

    ''' <summary>
    ''' Lists the printers, builds the document from the default printer, then applies the choices
    ''' saved by an earlier OK. cancel is True when any step gives up.
    ''' </summary>
    Friend Sub PreparePrinting(ByRef cancel As Boolean)
        MinimumExtent = CInt(MaximumZoom * 0.8F)
        FastStepX = HoverDelay * 4 \ 3
        MaxCopies = 99
        RulerWidth = PagePanel.Width
        RulerHeight = RulerPanel.Height
        MaxPreviewWidth = QuaternaryPanel.ClientSize.Width - RulerWidth - 8
        MaxPreviewHeight = QuaternaryPanel.ClientSize.Height - RulerHeight - 8
        BorderWidth = CellValue.CurrentPageNumber
        PageTotal = PageNavigation.PageTotal

        LoadInstalledPrinters(cancel)
        If cancel Then Exit Sub
        InitializeDocument(cancel)
        If cancel Then Exit Sub
        If TimingState.PrinterName <> "" Then
            SetBusyState(1)
            OptionsReady = False
            RestoreDocumentSettings()
            ApplyPrinterSettings(True, True, True, cancel)
            If cancel Then Exit Sub
            LoadPrinterSettings(False, cancel)
            If cancel Then Exit Sub
            SetBusyState(2)
        End If
        IsPrintReady = True
    End Sub

    Friend Sub ResetDocument()
        DisposePreviewBuffer()
        DisposePageBuffer()
        If Document IsNot Nothing Then
            Document.Dispose()
            Document = Nothing
        End If
    End Sub

    Friend Sub ClosePreviewWindow()
        If OpenForms.PreviewWindow IsNot Nothing Then
            OpenForms.PreviewWindow.Close()
            OpenForms.PreviewWindow.Dispose()
            OpenForms.PreviewWindow = Nothing
        End If
    End Sub

    ''' <summary>
    ''' OK keeps the choices for the next time the dialog opens. close stays False while the
    ''' printer cannot be used, so the dialog stays open.
    ''' </summary>
    Friend Sub CheckPrinting(ByRef close As Boolean)
        If Not Document.PrinterSettings.IsValid Then
            MsgBox(TextMeasurer.FormatMessage(ThemeName, Document.PrinterSettings.PrinterName, False), MsgBoxStyle.Exclamation)
            close = False
            Exit Sub
        End If
        CopyDocumentSettings()
        close = True
    End Sub

    ''' <summary>
    ''' After a failed reload nothing of this session is kept.
    ''' </summary>
    Friend Sub DiscardChanges()
        IsPrintReady = False
        ClosePreviewWindow()
    End Sub

    ''' <summary>
    ''' The copies choice goes to the document and to the caption of the Print button.
    ''' </summary>
    Friend Sub ApplyCopies()
        If MaxWidth > 0 Then Document.PrinterSettings.Copies = CShort(MaxWidth)
        UpdatePrintButtonText()
    End Sub

    ''' <summary>
    ''' Keeps the page image inside the body of the page, the limits UpdateButtonStates tests.
    ''' </summary>
    Friend Sub ClampOffsets()
        If PreviewLeft + OffsetX > ChildWidthRatio + BodyWidth Then PreviewLeft = ChildWidthRatio + BodyWidth - OffsetX
        If TotalPages + ColumnCount2 > ScrollOffset + BodyHeight Then TotalPages = ScrollOffset + BodyHeight - ColumnCount2
        If PreviewLeft < ChildWidthRatio Then PreviewLeft = ChildWidthRatio
        If TotalPages < ScrollOffset Then TotalPages = ScrollOffset
    End Sub

    Friend Sub CenterPreview()
        CenterPage(PreviewLeft, TotalPages)
    End Sub

    ''' <summary>
    ''' mode 1 moves the page image; mode 2 also renders it again at its new size.
    ''' </summary>
    Friend Sub RedrawPreview(ByVal mode As Integer)
        If mode = 2 OrElse BackgroundImage Is Nothing Then
            DisposePreviewBuffer()
            If DisplayWidth > 0 AndAlso PageOffset > 0 Then CreatePreviewBuffer()
        End If
        If BackgroundImage IsNot Nothing Then PaintPreview()
        ShowValues()
        UpdateButtonStates()
    End Sub

    Friend Sub OnOverlayPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OverlayPanel.Paint
        If Canvas IsNot Nothing Then e.Graphics.DrawImage(Canvas, 0, 0)
    End Sub

    ''' <summary>
    ''' Moves the page by the mouse travel since the press, from overlay pixels to page units.
    ''' </summary>
    Friend Sub DragPage(ByVal button As System.Windows.Forms.MouseButtons, ByVal x As Integer, ByVal y As Integer)
        If button <> MouseButtons.Left Then
            ClearDragFlag()
            Exit Sub
        End If
        MovePage(CInt((x - MousePressX) * OriginalBounds.Width / OverlayPanel.ClientSize.Width), CInt((y - MousePressY) * OriginalBounds.Height / OverlayPanel.ClientSize.Height))
    End Sub

    ''' <summary>
    ''' value is in hundredths of an inch; it is shown in inches or centimetres as the region uses.
    ''' </summary>
    Friend Sub FormatValue(ByVal value As Single, ByRef text As String)
        If IsMetric Then
            text = (value * 0.0254F).ToString("0.00")
        Else
            text = (value / 100.0F).ToString("0.00")
        End If
    End Sub

    Friend Sub ShowValues()
        ShowValue(PreviewLeft, UnitLabel)
        ShowValue(TotalPages, NoteLabel)
        ShowValue(OffsetX, ValueLabel)
        ShowValue(ColumnCount2, CountLabel)
    End Sub

    Friend Sub OnPrinterSelected(ByVal sender As Object, ByVal e As EventArgs) Handles TertiaryComboBox.SelectedIndexChanged, PrimaryComboBox.SelectedIndexChanged, QuaternaryComboBox.SelectedIndexChanged, SecondaryComboBox.SelectedIndexChanged
        Dim failed As Boolean
        Dim index As Integer = CType(sender, ComboBox).SelectedIndex
        ' The lists raise this while ApplyPrinterSettings fills them; only a choice of the user counts.
        If Not (IsAutoSized AndAlso OptionsReady) OrElse index < 0 Then Exit Sub
        SetBusyState(1)
        With Document
            If sender Is TertiaryComboBox Then
                .PrinterSettings.PrinterName = TertiaryComboBox.Items(index).ToString
                ApplyPrinterSettings(False, True, True, failed)
            End If
            If sender Is PrimaryComboBox Then .DefaultPageSettings.PaperSize = .PrinterSettings.PaperSizes(index)
            If sender Is QuaternaryComboBox Then .DefaultPageSettings.PaperSource = .PrinterSettings.PaperSources(index)
            If sender Is SecondaryComboBox Then .DefaultPageSettings.PrinterResolution = .PrinterSettings.PrinterResolutions(ResolutionIndexes(index))
        End With
        If Not failed AndAlso (sender Is TertiaryComboBox OrElse sender Is PrimaryComboBox) Then LoadPrinterSettings(True, failed)
        If failed Then
            DiscardChanges()
            Close()
            Exit Sub
        End If
        SetBusyState(2)
    End Sub

    ''' <summary>
    ''' Prints the page as the preview shows it: the page image at its place less the offsets of
    ''' the printer, then the footer.
    ''' </summary>
    Friend Sub Document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles Document.PrintPage
        PrintPageIndex += 1
        CanvasGraphics = e.Graphics
        RenderMode = 2
        RenderPreviewImage()
        CanvasGraphics.ResetTransform()
        CanvasGraphics.TranslateTransform(-PageScale, -ScaleFactor)
        DrawPageMarker(CanvasGraphics)
        CanvasGraphics.ResetTransform()
        DisposePageBuffer()
        CanvasGraphics = Nothing
        e.HasMorePages = False
    End Sub

#End Region

End Class
