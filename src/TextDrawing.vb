' Draws and measures text, animates transitions, and runs several dialog and player helpers
' through the program's shared modules. DrawStyledText turns integer codes into a GDI+ font, brush
' and string format, passes them to CellRenderer.DrawCellText and frees them afterwards.
' MeasureBounds sizes an item's text with TextRenderer. AnimateTransition derives two transforms
' and a fade value from one progress fraction. The summary report dialog checks for a pending
' validation message first, then saves and writes the entered title only when the user confirms.
Imports System.IO

Friend Module TextDrawing

    ''' <summary>
    ''' Under On Error Resume Next, a failing Close still lets the caller's reference be set to
    ''' Nothing. A stream that is already Nothing is left as it is.
    ''' </summary>
    Friend Sub CloseStream(ByRef stream As FileStream)
        On Error Resume Next
        If stream IsNot Nothing Then
            stream.Close()
            stream = Nothing
        End If
    End Sub

    ''' <summary>
    ''' fontIndex 1 picks Arial and 2 picks Microsoft Sans Serif. Only the four FontStyle bits of
    ''' styleFlags and the nine StringFormatFlags tested below are copied, so other bits are
    ''' ignored. For example, styleFlags 5 (Bold 1 plus Underline 4) gives a bold underlined font. A
    ''' trimming value that matches no StringTrimming member leaves the StringFormat default.
    ''' </summary>
    Friend Sub DrawStyledText(ByVal g As Graphics, ByVal text As String, ByVal fontIndex As Integer, ByVal fontSize As Single, ByVal styleFlags As Integer, ByVal color As Color, ByVal bounds As Rectangle, ByVal alignment As StringAlignment, ByVal lineAlignment As StringAlignment, ByVal formatFlags As Integer, ByVal trimming As Integer)
        Dim textFont As Font
        Dim format As StringFormat
        Dim brush As SolidBrush
        Dim layout As RectangleF
        Dim fontName As String = Nothing
        If fontIndex = 1 Then
            fontName = "Arial"
        End If
        If fontIndex = 2 Then
            fontName = "Microsoft Sans Serif"
        End If
        Dim style As FontStyle = FontStyle.Regular
        If (styleFlags And FontStyle.Bold) <> 0 Then
            style = style Or FontStyle.Bold
        End If
        If (styleFlags And FontStyle.Italic) <> 0 Then
            style = style Or FontStyle.Italic
        End If
        If (styleFlags And FontStyle.Underline) <> 0 Then
            style = style Or FontStyle.Underline
        End If
        If (styleFlags And FontStyle.Strikeout) <> 0 Then
            style = style Or FontStyle.Strikeout
        End If
        textFont = New Font(fontName, fontSize, style)
        brush = New SolidBrush(color)
        ' The Rectangle widens implicitly to a RectangleF, the floating-point layout passed on
        ' below.
        layout = bounds
        format = New StringFormat()
        format.Alignment = alignment
        format.LineAlignment = lineAlignment
        If (formatFlags And StringFormatFlags.DirectionRightToLeft) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        End If
        If (formatFlags And StringFormatFlags.DirectionVertical) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.DirectionVertical
        End If
        If (formatFlags And StringFormatFlags.FitBlackBox) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.FitBlackBox
        End If
        If (formatFlags And StringFormatFlags.DisplayFormatControl) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.DisplayFormatControl
        End If
        If (formatFlags And StringFormatFlags.NoFontFallback) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoFontFallback
        End If
        If (formatFlags And StringFormatFlags.MeasureTrailingSpaces) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        End If
        If (formatFlags And StringFormatFlags.NoWrap) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
        End If
        If (formatFlags And StringFormatFlags.LineLimit) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.LineLimit
        End If
        If (formatFlags And StringFormatFlags.NoClip) <> 0 Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoClip
        End If
        Select Case trimming
            Case StringTrimming.None
                format.Trimming = StringTrimming.None
            Case StringTrimming.Character
                format.Trimming = StringTrimming.Character
            Case StringTrimming.Word
                format.Trimming = StringTrimming.Word
            Case StringTrimming.EllipsisCharacter
                format.Trimming = StringTrimming.EllipsisCharacter
            Case StringTrimming.EllipsisWord
                format.Trimming = StringTrimming.EllipsisWord
            Case StringTrimming.EllipsisPath
                format.Trimming = StringTrimming.EllipsisPath
        End Select
        CellRenderer.DrawCellText(g, text, textFont, brush, layout, format)
        ' The font, brush and format are created on each call and disposed once drawing returns,
        ' so none of them outlive the call.
        textFont.Dispose()
        textFont = Nothing
        brush.Dispose()
        brush = Nothing
        format.Dispose()
        format = Nothing
    End Sub

    ''' <summary>
    ''' The area item text takes on the page: its size in the item's font (ClipRegionHelpers.Item*
    ''' of the item holding text), from the item's layout position, grown by margin on every side.
    ''' </summary>
    Friend Sub MeasureBounds(ByVal text As String, ByVal margin As Integer, ByRef bounds As Rectangle)
        ' Items are matched by equal text and the first match wins, so two items with the same
        ' text are both measured in the first item's font.
        Dim index As Integer = Array.IndexOf(ClipRegionHelpers.ItemText, text)
        Dim style As FontStyle = FontStyle.Regular
        If ClipRegionHelpers.ItemBold(index) Then style = style Or FontStyle.Bold
        If ClipRegionHelpers.ItemItalic(index) Then style = style Or FontStyle.Italic
        Using textFont As New Font(ClipRegionHelpers.ItemFontName(index), ClipRegionHelpers.ItemFontSize(index), style)
            bounds = New Rectangle(ClipRegionHelpers.ItemBounds(index).Location, TextRenderer.MeasureText(text, textFont))
        End Using
        ' Inflate moves the location out by margin and adds twice the margin to each dimension.
        ' Text measured as 100 by 20 with margin 4 becomes 108 by 28, starting 4 left of and 4
        ' above the item's position.
        bounds.Inflate(margin, margin)
    End Sub

    ''' <summary>
    ''' Effects 41 to 43 are kind 1 and take their mode from ColorBuffers.WipeMode. Effects 44 to 46
    ''' are kind 2 and take it from DeviceSettings.ErrorCount. Any other effect leaves kind and mode
    ''' at 0. finished is written only for kind 1 with mode 1 or 11 and kind 2 with mode 1 or 10;
    ''' otherwise it keeps the value the caller passed.
    ''' </summary>
    Friend Sub AnimateTransition(ByVal transitionIndex As Integer, ByRef finished As Boolean)
        Dim angle As Single
        Dim picture As Bitmap
        Dim shiftX As Integer
        Dim opacity As Single
        Dim height As Integer
        Dim scale As Single
        CallCounter.CurrentTransition = transitionIndex
        Dim effect As Integer = ClipRegionHelpers.EffectType
        Dim mode As Integer, kind As Integer
        If effect = 41 OrElse effect = 42 OrElse effect = 43 Then
            kind = 1
            mode = ColorBuffers.WipeMode
        End If
        If effect = 44 OrElse effect = 45 OrElse effect = 46 Then
            kind = 2
            mode = DeviceSettings.ErrorCount
        End If
        Dim progress As Single
        NavigationHelpers.GetTransitionProgress(transitionIndex, kind, mode, progress)
        picture = FontStyleTable.SourceBitmap
        Dim ratio As Single
        Dim width As Integer = MciNative.TransitionWidth
        height = TimingSettings.TransitionHeight
        ' Scale, angle and shifts grow linearly with progress from their identity values; with
        ' MaxZoom 2 and progress 0.25 the scale is 1.25.
        scale = 1.0F + (ZoomSettings.MaxZoom - 1.0F) * progress
        angle = RotationSettings.MaxAngle * progress
        shiftX = CInt(PathSeparators.ShiftX * progress)
        Dim shiftY As Integer = CInt(TimerState2.ShiftY * progress)
        TransformHelpers.BuildTransform(picture, width, height, scale, angle, shiftX, shiftY, TransformState.FirstMatrix)
        picture = OverlayImages.SecondBitmap
        width = ItemSizing.FrameOffset
        height = MapDocumentSettings.ShadowHeight
        scale = 1.0F + (ZoomSettings.MaxZoom - 1.0F) * progress
        angle = AudioFileFilters.TargetAngle * progress
        shiftX = CInt(RowTable.TargetShiftX * progress)
        shiftY = CInt(PreviewSettings.TargetShiftY * progress)
        TransformHelpers.BuildTransform(picture, width, height, scale, angle, shiftX, shiftY, FontDefaults.SecondMatrix)
        picture = Nothing
        opacity = 1.0F
        ' ratio is how far progress has moved through the span after FadeStart. With FadeStart 0.5
        ' and progress 0.75 it is 0.5, giving opacity 0.5, and opacity reaches 0 at progress 1.
        ' Until progress passes FadeStart the opacity stays at 1.
        ratio = (progress - FadeSettings.FadeStart) / (1.0F - FadeSettings.FadeStart)
        If kind = 1 Then
            If mode = 1 OrElse mode = 11 Then
                If progress > FadeSettings.FadeStart Then
                    opacity = 1.0F - ratio
                End If
            End If
        End If
        If kind = 2 Then
            If mode = 1 OrElse mode = 10 Then
                If progress > FadeSettings.FadeStart Then
                    opacity = 1.0F - ratio
                End If
            End If
        End If
        ScrollState.FadeMatrix.Matrix33 = opacity
        If kind = 1 Then
            If mode = 1 OrElse mode = 11 Then
                ' The transition counts as finished only when progress is exactly 0 or exactly 1.
                finished = (progress = 0.0F) Or (progress = 1.0F)
            End If
        End If
        If kind = 2 Then
            If mode = 1 OrElse mode = 10 Then
                finished = (progress = 0.0F) Or (progress = 1.0F)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Values other than 1 and 2 change nothing.
    ''' </summary>
    Friend Sub ApplyViewMode(ByVal mode As Integer)
        If mode = 1 Then
            ViewModes.SetMode(31)
        End If
        If mode = 2 Then
            ViewModes.ShowNormal()
            TimingState.MainWindow.ShowPlayerPanels()
        End If
    End Sub

    Friend Sub ShowSummaryReport()
        Dim enteredText As String, title As String, message As String
        Dim result As DialogResult
        Gui.ApplyPendingUpdates(True, True, True)
        Dim length As Integer, errorIndex As Integer
        ' A non-empty entry in ValidationState.Messages(50) blocks the report: the error template
        ' is formatted with index 50 and shown, and nothing else happens.
        If ValidationState.Messages(50).Length > 0 Then
            Dim template As String = GraphicDefaults.ErrorTemplate
            errorIndex = 50
            message = TextMeasurer.FormatMessage(template, errorIndex.ToString(), False)
            MsgBox(message, MsgBoxStyle.Exclamation)
            Return
        End If
        title = "  -  " & CallCounter.ReportTitle & " " & CellValue.CurrentPageNumber.ToString()
        ' The document title is cut so that title plus suffix fit in 40 characters. For example, a
        ' 12-character suffix leaves room for 28. A suffix over 40 characters leaves no room, so
        ' the document title is left out.
        length = 40 - title.Length
        If length < 0 Then
            length = 0
        End If
        ' Clamping to the title's length keeps Substring inside the string when the title is
        ' shorter than the room left.
        If length > DocumentInfo.Title.Length Then
            length = DocumentInfo.Title.Length
        End If
        title = DocumentInfo.Title.Substring(0, length) & title
        PathSeparators.SummaryDialog = New SummaryForm()
        With PathSeparators.SummaryDialog
            .Mode = 1
            .HeaderText = title
            .MaxLength = 40
        End With
        PathSeparators.SummaryDialog.ShowDialog()
        ' DialogResult and EnteredText are read before Dispose, because the form is released right
        ' after.
        With PathSeparators.SummaryDialog
            result = .DialogResult
            enteredText = .EnteredText
        End With
        PathSeparators.SummaryDialog.Dispose()
        PathSeparators.SummaryDialog = Nothing
        ' Only OK saves anything. The title is stored and recent files are saved, then an archive
        ' writer, if one exists, is reset, prepared and given the text, in that order.
        If result = DialogResult.OK Then
            ReportStore.SaveTitle(enteredText)
            RecentFiles.Save()
            If ArchiveState.Writer IsNot Nothing Then
                With ArchiveState.Writer
                    .Reset()
                    .Prepare()
                    .Write(enteredText)
                End With
            End If
        End If
    End Sub

    Friend Sub ComputeCenterPoint(ByVal itemKind As Integer, ByVal index As Integer, ByRef centerX As Integer, ByRef centerY As Integer)
        Dim firstColumn As Integer
        Dim lastRow As Integer, firstRow As Integer, lastColumn As Integer
        CellGeometry.GetGridSpan(itemKind, index, firstColumn, firstRow, lastColumn, lastRow)
        ' Each center is the first position plus half the span, halved with integer division.
        ' Columns at 10 and 25 give 10 + 15 \ 2 = 17.
        centerX = ClipRegionHelpers.ColumnPositions(firstColumn) + (ClipRegionHelpers.ColumnPositions(lastColumn) - ClipRegionHelpers.ColumnPositions(firstColumn)) \ 2
        centerY = ClipRegionHelpers.RowPositions(firstRow) + (ClipRegionHelpers.RowPositions(lastRow) - ClipRegionHelpers.RowPositions(firstRow)) \ 2
    End Sub

    Friend Sub RefreshLayout()
        WindowHelpers.RefreshLayout()
    End Sub

    Friend Sub SetVolume(ByVal volume As Integer)
        ' The value is passed to the player's settings unchanged.
        TimingState.PlayerForm.MediaPlayer.settings.volume = volume
    End Sub

    Friend Sub ResetBuffers(ByVal upperBound As Integer)
        ' Both arrays are replaced with fresh zeroed arrays of upperBound + 1 elements, so earlier
        ' contents are discarded, unlike with ReDim Preserve.
        CellTypes.Kinds = New Integer(upperBound) {}
        AudioTiming.Marks = New Integer(upperBound) {}
    End Sub

End Module
