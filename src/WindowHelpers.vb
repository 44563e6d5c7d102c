Imports System.IO

Friend Module WindowHelpers

    Friend Sub ConfigureCipherKey()

        ShapeLibraryPaths.Cipher = New Security.Cryptography.DESCryptoServiceProvider

        With ShapeLibraryPaths.Cipher

            ' DES works on 64 bit blocks:___
            .BlockSize = 64

            ' Set the 64 Bit Key:________
            .Key = CipherKeyData.KeyBytes
            .IV = CipherIvData.IvBytes
        End With
    End Sub

    Friend Sub DrawCenteredText(ByVal Gfx As Graphics, ByVal strText As String, ByVal Color As Color, ByVal rctFreeSpace As _
        Rectangle)

        Dim fntText As Font
        Dim SngFontSize As Single = 20 / ClipRegionHelpers.ScaleRate
        fntText = New Font("Arial", SngFontSize, FontStyle.Regular)
        Dim sbrColor As New SolidBrush(Color)
        Dim rctText As RectangleF = rctFreeSpace

        ' Draw the Text in Its Freespace
        Dim sfmCentered As StringFormat


        sfmCentered = New StringFormat
        sfmCentered.Alignment = StringAlignment.Center
        sfmCentered.LineAlignment = StringAlignment.Center

        CellRenderer.DrawCellText(Gfx, strText, fntText, sbrColor, rctText, sfmCentered)

        ' Give up all borrowed Ressources if necessary:____
        fntText.Dispose()
        fntText = Nothing
        sbrColor.Dispose()
        sbrColor = Nothing
        sfmCentered.Dispose()
        sfmCentered = Nothing

    End Sub

    Friend Sub RefreshClipRegion()

        If DrawTileImage.IsVisualized Then
            LayoutUpdater.UpdateTiles()
            Dim rgnClient As New Region(ScreenHelper.ViewerForm.CanvasPanel.ClientRectangle)
            Writer.FillRegionWithColor(ScreenHelper.ViewerForm.CanvasPanel.BackColor, rgnClient)
            rgnClient.Dispose()
            rgnClient = Nothing
        End If

        If Not DrawTileImage.IsVisualized Then

            SearchHelpers.RefreshResults()

        End If

    End Sub

    Friend Sub GetFormSize(ByRef intFormWidth As Integer, ByRef intViewerWidth As Integer, _
                           ByRef intPanelHeight As Integer)


        If Not ChartLayout.IsCompact Then
            intFormWidth = ProjectInfo.FormSize.Width
            intViewerWidth = MediaPlayerNative.ViewerWindow.Width
            intPanelHeight = PanelLayout.PanelSize.Height
        End If

        If ChartLayout.IsCompact Then
            intFormWidth = DisplaySettings.CompactFormSize.Width
            intViewerWidth = CompactLayout.ViewerSize.Width
            intPanelHeight = ExportOptions.CompactPanelSize.Height
        End If

    End Sub

    Friend Sub ApplyIndexedSettings(ByVal index As Integer)
        ActiveState.CurrentEntry = TableData.Entries(index)
        FilterState.CurrentValue = FilterTables.Values(index)
        SampleState.CurrentSample = SampleTables.Samples(index)
        FileTypeExtensions.CurrentExtension = VolumeInterop.Extensions(index)
    End Sub

    Friend Sub CheckNonBlank(ByVal strValue As String, ByRef blnHasText As Boolean)
        If strValue Is Nothing OrElse strValue.Trim().Length <= 0 Then
            blnHasText = False
            Exit Sub
        End If
        blnHasText = True
    End Sub

    Friend Sub LoadRichTextOrDefault(ByVal strName As String, ByRef strText As String)
        Dim stmData As MemoryStream
        Dim intIndex As Integer
        Dim blnFound As Boolean
        Dim rtbText As RichTextBox

        On Error GoTo ErrorHandler
        MiscUtilities.FindSortedIndex(MessageIndex.Names, strName, blnFound, intIndex)
        If blnFound AndAlso MessageTexts.Lengths(intIndex) > 0 Then
            MiscUtilities.ExtractVerifiedBlock(TextExporter.OutputStream, 0, 1, 1, -1, 11, MessageOffsets.Offsets(intIndex), 0, _
                MessageTexts.Lengths(intIndex), StatusFormat.Checksums(intIndex), 0, ListDefaults.ListKeys(intIndex), stmData)
            rtbText = New RichTextBox
            stmData.Position = 0
            rtbText.LoadFile(stmData, RichTextBoxStreamType.RichText)
            stmData.Close()
            stmData = Nothing
            strText = rtbText.Text
        Else
            strText = PlayerStrings.NoTextAvailable
        End If
        GoTo Cleanup
Fallback:
        strText = TextResources.GetText(TextIds.LoadFailed, False)
Cleanup:
        If rtbText IsNot Nothing Then
            rtbText.Dispose()
            rtbText = Nothing
        End If
        Exit Sub
Recover:
        On Error Resume Next
        ErrorState.Clear()
        PageCacheTools.ClearCache()
        PictureLoader.CloseStream(stmData)
        GoTo Fallback
ErrorHandler:
        ErrorLog.Record()
        Resume Recover
    End Sub

    Friend Sub NeedsRepaint(ByVal intX As Integer, ByVal intY As Integer, ByRef blnRepaint As Boolean)
        If ActiveState.ForceRepaint OrElse ZoomState.IsZooming Then
            blnRepaint = True
        ElseIf PointerState.IsTracking Then
            blnRepaint = intX <> ClipRegionHelpers.LastMouseX OrElse intY <> ClipRegionHelpers.LastMouseY
        Else
            blnRepaint = True
        End If
    End Sub

    Friend Sub NormalizeToolBars(ByVal toolBars As ToolBar())
        Dim strCaption As String
        Dim intWidth As Integer
        Dim intCount As Integer = toolBars.Length
        Dim sizBar, sizButton As Size
        Dim tbrWidest As ToolBar = Nothing
        Dim intMaxWidth, I As Integer

        For I = 0 To intCount - 1
            If toolBars(I).Buttons.Count > 1 Then
                toolBars(I).Buttons.RemoveAt(1)
            End If
        Next I

        intMaxWidth = 0
        For I = 0 To intCount - 1
            intWidth = toolBars(I).Buttons(0).Rectangle.Width
            If intWidth > intMaxWidth Then
                intMaxWidth = intWidth
                tbrWidest = toolBars(I)
            End If
        Next I

        strCaption = tbrWidest.Buttons(0).Text
        For I = 0 To intCount - 1
            toolBars(I).Buttons.Add(New ToolBarButton(strCaption))
        Next I

        With tbrWidest
            sizButton = .ButtonSize
            sizBar = .Buttons(0).Rectangle.Size
        End With

        For I = 0 To intCount - 1
            With toolBars(I)
                .ButtonSize = sizButton
                .Size = sizBar
            End With
        Next I
    End Sub

    Friend Sub RefreshLayout()
        Dim fntButton As Font
        Dim blnKeepPlaying As Boolean
        Dim fntField As Font
        Dim fntOldField, fntOldButton As Font
        Dim fstStyle As FontStyle
        Dim intStyle, I As Integer

        For I = 1 To ClipRegionHelpers.ItemCount
            If ClipRegionHelpers.ItemTypes(I) = 7 Then
                ClipRegionHelpers.ActiveStyleIndex = ClipRegionHelpers.ItemStyleIndexes(I)
                ClipRegionHelpers.ActiveItemIndex = I
                ClipRegionHelpers.ActiveMode = RichTextDefaults.Styles(ClipRegionHelpers.ActiveStyleIndex).DividerY
                Exit For
            End If
        Next I

        intStyle = ClipRegionHelpers.ActiveStyleIndex
        blnKeepPlaying = ItemSizing.IsFixed Or PlaybackState.IsActive
        PageCacheTools.ResetLayout()
        FieldManager.ClearFields()
        If Not blnKeepPlaying Then
            MenuManager.ApplyDefaults()
            CommandStates.SetState(13, 2)
            CommandStates.SetState(13, 3)
            CommandStates.SetState(13, 4)
        End If
        If blnKeepPlaying Then
            AudioPlayback.Restart()
        End If

        ClipRegionHelpers.HoverIndex = -1
        ClipRegionHelpers.IsDragging = False

        If ToolWindows.PaletteWindow Is Nothing Then
            ToolWindows.PaletteWindow = New PagedToolbarForm()
            ToolWindows.PaletteWindow.Owner = TimingState.MainWindow
            ToolWindows.PaletteWindow.Show()
            If ClipRegionHelpers.ActiveMode <> 3 Then
                TimingState.MainWindow.PagePanel.Select()
            End If
            If ClipRegionHelpers.ActiveMode = 3 Then
                TimingState.MainWindow.SectionTextBoxes(ClipRegionHelpers.FocusedFieldIndex).Select()
            End If
        End If

        If ClipRegionHelpers.ActiveMode = 3 Then
            With RichTextDefaults.Styles(intStyle)
                fstStyle = FontStyle.Regular
                If .Bold Then
                    fstStyle = fstStyle Or FontStyle.Bold
                End If
                If .Italic Then
                    fstStyle = fstStyle Or FontStyle.Italic
                End If
                fntField = New Font(.FontName, ClipRegionHelpers.FieldFontSize, fstStyle)
                fntButton = New Font(.FontName, ClipRegionHelpers.ButtonFontSize, fstStyle)
            End With
            fntOldField = TimingState.MainWindow.SectionTextBoxes(1).Font
            fntOldButton = TimingState.MainWindow.Buttons(1).Font

            For I = 1 To ClipRegionHelpers.FieldCount
                With TimingState.MainWindow.SectionTextBoxes(I)
                    .Bounds = ClipRegionHelpers.FieldBounds(I)
                    .Font = fntField
                    .BringToFront()
                    .SelectionLength = 0
                    .ReadOnly = ClipRegionHelpers.FieldAccess(I) = 2
                    .Visible = True
                End With
                With TimingState.MainWindow.Buttons(I)
                    .Bounds = ClipRegionHelpers.ButtonBounds(I)
                    .BackColor = RichTextDefaults.Styles(intStyle).LegendColor
                    .ForeColor = RichTextDefaults.Styles(intStyle).HighlightColor
                    .Font = fntButton
                    .BringToFront()
                    .Visible = True
                End With
            Next I
            ' A replaced font is disposed once no field or button holds it; the form's font is kept.
            If fntOldField IsNot TimingState.MainWindow.Font AndAlso Not TimingState.MainWindow.SectionTextBoxes.Any(Function(box) box IsNot Nothing AndAlso box.Font Is fntOldField) Then fntOldField.Dispose()
            If fntOldButton IsNot TimingState.MainWindow.Font AndAlso Not TimingState.MainWindow.Buttons.Any(Function(btn) btn IsNot Nothing AndAlso btn.Font Is fntOldButton) Then fntOldButton.Dispose()

            If TimingState.MainWindow.OptionsPanel.Visible Then
                TimingState.MainWindow.ArrangeOptions()
                TimingState.MainWindow.UpdateOptions()
            End If

            If SignatureHost.SignatureWindow Is Nothing Then
                SignatureHost.SignatureWindow = New SignatureForm()
                SignatureHost.SignatureWindow.Owner = TimingState.MainWindow
                SignatureHost.SignatureWindow.Show()
            End If

            TimingState.MainWindow.SectionTextBoxes(ClipRegionHelpers.FocusedFieldIndex).Select()
        End If

        Rules.Apply()

        With MediaPlayerNative.ViewerWindow
            .viewport.AutoScrollPosition = New Point(0, .CanvasPanel.Top - .viewport.AutoScrollPosition.Y)
        End With

        AudioPlayback.RefreshStatus()
    End Sub

End Module
