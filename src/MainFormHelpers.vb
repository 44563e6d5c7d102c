' Holds main window helpers: a state refresh, styling of two on-screen controls from a chosen rich
' text style, release of byte buffers, two loads with warnings, and a binary reader for chart
' series and style records. ReadShapeData reads two counts, three value arrays and a
' length-prefixed block. It decodes one variable-length record per style into local arrays and
' copies them to the caller only after the whole block has parsed. Malformed input raises 3003 for
' short data and 4010 for counts out of range, with RequireBytes guarding every offset into the
' block.
Imports System.Drawing.Drawing2D
Imports System.IO

Module MainFormHelpers

    Friend Sub RefreshState(ByRef state As Integer)
        DocumentExportOptions.ExportedPages += 1

        ' Only a state of 1 changes, to -1. A state of -1 and every other value pass through
        ' unchanged.
        If state <> -1 Then
            If state = 1 Then
                state = -1
            End If
        End If

        If FormRegistry.ToolWindow.DetailPanel.Visible = True Then
            FormRegistry.ToolWindow.RefreshView(True)
        End If
    End Sub

    Friend Sub ConfigureButtons()
        ButtonState.CallCount += 1

        Dim buttonFont As Font

        Dim index As Integer
        ' StyleIndex comes from the first item of kind 6, and without one it keeps the value it
        ' already had.
        For index = 1 To ClipRegionHelpers.ItemCount
            If ClipRegionHelpers.ItemKinds(index) = 6 Then
                ClipRegionHelpers.StyleIndex = ClipRegionHelpers.ItemValues(index)
                Exit For
            End If
        Next


        With RichTextDefaults.Styles(ClipRegionHelpers.StyleIndex)

            ' Regular is zero, so each IIf adds either its flag or nothing, and the font ends up
            ' Bold, Italic, both, or Regular.
            buttonFont = New Font(.FontName, ClipRegionHelpers.TextFontSize, CType(IIf(.Bold, Drawing.FontStyle.Bold Or Drawing.FontStyle.Regular, Drawing.FontStyle.Regular) Or IIf(.Italic, Drawing.FontStyle.Italic Or Drawing.FontStyle.Regular, Drawing.FontStyle.Regular), Drawing.FontStyle))
        End With

        With TimingState.MainWindow.RepeatButton
            .Bounds = ClipRegionHelpers.PrimaryBounds
            .BackColor = RichTextDefaults.Styles(ClipRegionHelpers.StyleIndex).LegendColor
            .ForeColor = RichTextDefaults.Styles(ClipRegionHelpers.StyleIndex).HighlightColor
            .Font = buttonFont
            .Text = MessageTexts.RepeatCaption
            .BringToFront()
            .Visible = True
        End With

        With TimingState.MainWindow.PagePanel
            .Bounds = ClipRegionHelpers.SecondaryBounds
            .BackColor = RichTextDefaults.Styles(ClipRegionHelpers.StyleIndex).LegendColor
            .ForeColor = RichTextDefaults.Styles(ClipRegionHelpers.StyleIndex).HighlightColor
            .Font = buttonFont
            .Text = ButtonTexts.ConfirmCaption
            .BringToFront()
            .Visible = True
            .Select()
        End With

        ' This clears only the local reference, and both controls keep using the same Font object.
        buttonFont = Nothing

        '------ pannello grafico

        With MediaPlayerNative.EditorForm.viewport
            ' The getter reports the scroll offset as negative while the setter takes positive
            ' values, so subtracting adds the scrolled distance back: Top 70 with Y -50 asks for
            ' 120.
            .AutoScrollPosition = New Point(0, MediaPlayerNative.EditorForm.CanvasPanel.Top - .AutoScrollPosition.Y)
        End With

    End Sub

    Friend Sub ClearBuffers(ByRef buffer1() As Byte, ByRef buffer2() As Byte, ByRef buffer3() As Byte, ByRef buffer4() As Byte)

        Counter.FrameCount += 1

        If buffer1 IsNot Nothing Then
            ' Each buffer is swapped for a one-element array and then dropped, and because the
            ' parameters are ByRef the caller's variables end up Nothing. Buffers that are already
            ' Nothing are skipped.
            ReDim buffer1(0)
            buffer1 = Nothing
        End If

        If buffer2 IsNot Nothing Then
            ReDim buffer2(0)
            buffer2 = Nothing
        End If

        If buffer3 IsNot Nothing Then
            ReDim buffer3(0)
            buffer3 = Nothing
        End If

        If buffer4 IsNot Nothing Then
            ReDim buffer4(0)
            buffer4 = Nothing
        End If

    End Sub

    Friend Sub ShowValidationMessages(ByVal itemCode As Integer)
        DeviceSettings.LastElapsed += 1

        TickState.Ticks += 1

        ' Both tables are built only while the header data is Nothing.
        If ProjectFileMetadata.HeaderData Is Nothing Then
            Call RecoveryHelpers.InitData(1, ProjectFileMetadata.HeaderData)
            Call RecoveryHelpers.InitData(2, ProgressState.Steps)
        End If

        Dim primaryFailed As Boolean
        Call PictureLoader.LoadRtfDocument(itemCode, primaryFailed)
        If primaryFailed = True Then
            MsgBox(ValidationTexts.PrimaryWarning, MsgBoxStyle.Exclamation)
        End If


        Dim recordsFailed As Boolean
        ' This load runs whether or not the first one failed, so each failure shows its own
        ' warning. The second warning shows the text held in TableData.ResourcePath.
        Call TextLayout.LoadRecordsFromStream(itemCode, recordsFailed)
        If recordsFailed = True Then
            MsgBox(TableData.ResourcePath, MsgBoxStyle.Exclamation)
        End If

    End Sub

    Friend Sub ReadShapeData(ByVal reader As BinaryReader, ByRef shape As ChartStyles.SeriesStyleArrays)

        Dim lineDash As DashStyle
        Dim fillCode As Integer
        Dim patternIndex As Integer
        Dim loadCount As Integer = FontSettings.LoadCount
        Dim styles As ChartStyles.SeriesStyleArrays
        Dim patternMirrored As Boolean
        Dim buffer() As Byte
        Dim patternFlipped As Boolean
        Dim scaleLevel As Single = ScaleTracker.Level

        ' Counters are read first and Offset gets their old sum, so LoadCount 4 and Level 1.0 give
        ' 5.
        FontSettings.LoadCount = loadCount + 1
        ScaleTracker.Level = scaleLevel + 1
        PreviewSettings.Offset = loadCount + CInt(scaleLevel)

        buffer = reader.ReadBytes(2)
        If buffer.Length <> 2 Then
            Err.Raise(3003)
        End If

        ' The count is a signed 16-bit value in machine byte order, and anything outside 1 to 500,
        ' negatives included, raises 4010. No handler is set here, so the error propagates to the
        ' caller.
        Dim seriesCount As Integer = BitConverter.ToInt16(buffer, 0)
        If seriesCount < 1 OrElse seriesCount > 500 Then
            Err.Raise(4010)
        End If

        buffer = reader.ReadBytes(2)
        If buffer.Length <> 2 Then
            Err.Raise(3003)
        End If

        Dim styleCount As Integer = BitConverter.ToInt16(buffer, 0)
        If styleCount < 1 OrElse styleCount > 500 Then
            Err.Raise(4010)
        End If

        ChartHelpers.AllocateStyleArrays(styles, seriesCount, styleCount)


        ' Three ReadValues calls follow the two counts in this fixed order, each given
        ' seriesCount.
        Call ChartDataModule.ReadValues(reader, 1, seriesCount, styles.Values)
        Call ChartDataModule.ReadValues(reader, 2, seriesCount, styles.Offsets)
        Call ChartDataModule.ReadValues(reader, 2, seriesCount, styles.Steps)

        Dim dataLength As Integer = reader.ReadInt32()
        ' A negative length, or one larger than the bytes left in a seekable stream, is rejected
        ' before any allocation. For other streams the short-read check below catches it.
        If dataLength < 0 OrElse (reader.BaseStream.CanSeek AndAlso dataLength > reader.BaseStream.Length - reader.BaseStream.Position) Then
            Err.Raise(3003)
        End If
        buffer = reader.ReadBytes(dataLength)
        If buffer.Length <> dataLength Then
            Err.Raise(3003)
        End If

        Dim position As Integer = 0
        Dim flags As Integer

        Dim item As Integer
        ' Each record is a 10-byte header of two singles, a kind and a flags byte, followed by
        ' optional parts picked by flag bits. Bit 1 adds 4 color bytes, 2 adds a 4-byte dash style
        ' plus 3 more bytes when it is not solid, 4 adds 2, and 8 adds 11. Flags 5 give 10+4+2 =
        ' 16 bytes, and position carries over into the next record.
        For item = 1 To styleCount
            RequireBytes(buffer, position, 10)
            styles.ScalesX(item) = BitConverter.ToSingle(buffer, position)
            position = position + 4

            styles.ScalesY(item) = BitConverter.ToSingle(buffer, position)
            position = position + 4

            styles.Kinds(item) = buffer(position)
            position = position + 1

            flags = buffer(position)
            position = position + 1
            styles.Orders(item) = flags

            If (flags And 1) <> 0 Then
                RequireBytes(buffer, position, 4)
                ' Bytes are taken in alpha, red, green, blue order, as FromArgb expects.
                styles.LineColors(item) = Color.FromArgb(buffer(position), buffer(position + 1), buffer(position + 2), buffer(position + 3))
                position = position + 4
            End If

            If (flags And 2) <> 0 Then
                RequireBytes(buffer, position, 4)
                lineDash = CType(BitConverter.ToInt32(buffer, position), DashStyle)
                position = position + 4
                styles.DashStyles(item) = lineDash

                ' Width and alpha are read only for non-solid dashes, and only then are the caps
                ' set to round. A solid style leaves those entries untouched here.
                If lineDash <> DashStyle.Solid Then
                    RequireBytes(buffer, position, 3)
                    styles.LineWidths(item) = BitConverter.ToInt16(buffer, position)
                    position = position + 2

                    styles.Alphas(item) = buffer(position)
                    position = position + 1

                    styles.StartCaps(item) = LineCap.Round
                    styles.DashCaps(item) = DashCap.Round
                    styles.EndCaps(item) = LineCap.Round
                End If
            End If

            If (flags And 4) <> 0 Then
                RequireBytes(buffer, position, 2)
                styles.MarkerSizes(item) = BitConverter.ToInt16(buffer, position)
                position = position + 2
            End If

            If (flags And 8) <> 0 Then
                RequireBytes(buffer, position, 11)
                fillCode = buffer(position)
                position = position + 1

                styles.MarkerKinds(item) = buffer(position)
                position = position + 1

                styles.FillColors(item) = Color.FromArgb(buffer(position), buffer(position + 1), buffer(position + 2), buffer(position + 3))
                position = position + 4

                styles.MarkerColors(item) = Color.FromArgb(buffer(position), buffer(position + 1), buffer(position + 2), buffer(position + 3))
                position = position + 4

                styles.FillAlphas(item) = buffer(position)
                position = position + 1

                ' Whatever Decode leaves in the three variables is stored as FillKinds,
                ' ShowMarkers and Filled for this style.
                Call FillPatterns.Decode(fillCode, patternIndex, patternFlipped, patternMirrored)
                styles.FillKinds(item) = patternIndex
                styles.ShowMarkers(item) = patternFlipped
                styles.Filled(item) = patternMirrored

                ' Spacing is clamped to at least 1 and at most MarkerKinds \ 5. For size 20 and
                ' spacing 9 the result is 4. Below size 5 the upper clamp wins and gives 0.
                Dim oldSpacing As Integer = styles.FillAlphas(item)
                If styles.FillAlphas(item) < 1 Then
                    styles.FillAlphas(item) = 1
                End If

                If styles.FillAlphas(item) > styles.MarkerKinds(item) \ 5 Then
                    styles.FillAlphas(item) = styles.MarkerKinds(item) \ 5
                End If


                ' A message box appears when either clamp changed the value read from the block,
                ' and parsing then continues.
                If oldSpacing <> styles.FillAlphas(item) Then
                    MsgBox("ERRORE  causa  lettura  percorso  VECCHIO?")
                End If


            End If
        Next item


        ' shape is written only here, so an error raised anywhere above leaves the caller's
        ' structure as it was.
        Call StyleHelpers.CopyStyles(shape, styles)


    End Sub

    ''' <summary>
    ''' Raises 3003 when count bytes starting at position would run past the buffer. A length of 12,
    ''' position 10 and count 4 give 14 and fail.
    ''' </summary>
    Private Sub RequireBytes(ByVal buffer() As Byte, ByVal position As Integer, ByVal count As Integer)
        If position < 0 OrElse position + count > buffer.Length Then
            Err.Raise(3003)
        End If
    End Sub

End Module
