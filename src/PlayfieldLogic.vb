''' <summary>
''' Provides shared routines that act on module-level state held in other modules, chiefly the
''' parallel 1-based arrays and counts in ClipRegionHelpers. Input handling, tool steps and line
''' parsing read flags there and call out to renderers, forms and rule appliers in a fixed order.
''' RemoveEntry keeps a five-level index (entry, group, row, cell, line) consistent in three stages:
''' it moves data down, then lowers the counts, then rebases the stored indexes. Other routines
''' serialize integer arrays, copy list styles, fill text templates and release drawing surfaces.
''' </summary>
Friend Module PlayfieldLogic

    ''' <summary>
    ''' Packs values(1) through values(count) into one buffer, taking the first byteCount bytes of
    ''' each, and writes it in a single call; byteCount above 4 makes Array.Copy throw.
    ''' </summary>
    Friend Sub WriteInt32Array(ByVal writer As System.IO.BinaryWriter,
        ByVal byteCount As Integer, ByVal count As Integer,
         ByVal values() As Integer)
        Dim buffer() As Byte
        Dim offset As Integer

        ' The buffer's upper bound is count*byteCount-1, so count 0 yields an empty array and
        ' nothing is written.
        ReDim buffer((count * byteCount) - 1)
        offset = 0
        ' The values array is read from index 1; element 0 is ignored.
        For index As Integer = 1 To count
            ' BitConverter.GetBytes uses the platform byte order, so on little-endian machines
            ' byteCount 2 keeps the low two bytes: 258 is written as 02 01.
            Array.Copy(System.BitConverter.GetBytes(values(index)), 0, buffer, offset, byteCount)
            offset += byteCount
        Next index
        writer.Write(buffer)
    End Sub

    Friend Sub IncrementCounter(ByVal value As Integer)
    End Sub

    ''' <summary>
    ''' Copies source into target and then gives target its own copy of each array field.
    ''' </summary>
    Friend Sub CopyStateFrom(ByRef target As TextRenderModule.ListStyle,
                   ByRef source As TextRenderModule.ListStyle)
        ' The whole-value assignment carries over every non-array field; the following lines
        ' replace each array field with a Clone, which copies elements one level deep only.
        target = source
        ' Clone on a field that is Nothing throws, so every array in source must be allocated.
        target.Lines = source.Lines.Clone()
        target.ItemX = source.ItemX.Clone()
        target.ItemY = source.ItemY.Clone()
        target.ItemWidths = source.ItemWidths.Clone()
        target.ItemHeights = source.ItemHeights.Clone()
        target.IconX = source.IconX.Clone()
        target.IconY = source.IconY.Clone()
        target.IconWidths = source.IconWidths.Clone()
        target.IconHeights = source.IconHeights.Clone()
        target.ColorIndexes = source.ColorIndexes.Clone()
        target.Captions = source.Captions.Clone()
        target.Tooltips = source.Tooltips.Clone()
        target.Values = source.Values.Clone()
        target.Tags = source.Tags.Clone()
        target.Keys = source.Keys.Clone()
        target.ImageIndexes = source.ImageIndexes.Clone()
        target.Levels = source.Levels.Clone()
        target.States = source.States.Clone()
        target.Groups = source.Groups.Clone()
        target.Formats = source.Formats.Clone()
        target.Widths = source.Widths.Clone()
        target.Headers = source.Headers.Clone()
        target.Footers = source.Footers.Clone()
        target.Order = source.Order.Clone()
    End Sub

    ''' <summary>
    ''' Brings the views up to date after input, optionally moves keyboard focus, and always ends by
    ''' clearing EditState.IsBusy.
    ''' </summary>
    Friend Sub ProcessInputState()
        Dim firstIndex As Integer
        Dim selectedIndex As Integer = ClipRegionHelpers.SelectedIndex

        ' This check and the DataChanged check below are separate Ifs, so if a call in this block
        ' sets DataChanged, the second block also runs on the same pass.
        If Not ClipRegionHelpers.DataChanged Then
            CellGeometry.Recalculate()
            ' Window 1 repaints only with a real selection, while window 2 repaints even when
            ' selectedIndex equals NoSelection.
            If ClipRegionHelpers.ActiveWindow = 1 AndAlso selectedIndex <> ClipRegionHelpers.NoSelection Then
                ScoreUpdater.RepaintItem(selectedIndex, True)
            End If
            If ClipRegionHelpers.ActiveWindow = 2 Then
                ScoreUpdater.RepaintItem(selectedIndex, True)
            End If
            WindowState2.ViewerForm.ApplyChanges(False, 0, False, True)
            StatusPanel.Refresh(2)
        End If

        If ClipRegionHelpers.DataChanged Then
            CellGeometry.Recalculate()
            ' After a data change the selected item is repainted whatever the window or selection.
            ScoreUpdater.RepaintItem(selectedIndex, True)
            WindowState2.ViewerForm.ApplyChanges(False, 0, False, True)
            ' firstIndex starts at 0 and changes only if GetFirstVisibleIndex sets it through a
            ' ByRef parameter.
            CellRenderer.GetFirstVisibleIndex(firstIndex)
            ' The status panel refreshes only when the first visible index is at most 1 and below
            ' PixelCount: index 1 with PixelCount 5 refreshes, and index 3 does not.
            If firstIndex < ClipRegionHelpers.PixelCount AndAlso firstIndex <= 1 Then
                StatusPanel.Refresh(2)
            End If
        End If

        ' Focus goes to the input box of the form that matches ActiveWindow; other ActiveWindow
        ' values leave focus unchanged.
        If ClipRegionHelpers.NeedsFocus Then
            CellRenderer.GetFirstVisibleIndex(firstIndex)
            If firstIndex < ClipRegionHelpers.PixelCount Then
                If ClipRegionHelpers.ActiveWindow = 1 Then
                    WindowState2.ViewerForm.InputTextBox.Select()
                End If
                If ClipRegionHelpers.ActiveWindow = 2 Then
                    TimingState.EditorForm.InputTextBox.Select()
                End If
            End If
        End If

        ' IsBusy is cleared on every path, including when no branch above ran.
        EditState.IsBusy = False
    End Sub

    ''' <summary>
    ''' Fills placeholders HHH1 to HHH5 in template and can add a line break plus
    ''' TemplateParts.Separator at the end; template must not be Nothing.
    ''' </summary>
    Friend Function ApplyTemplate(ByVal template As String,
                           ByVal value1 As String,
                           ByVal value2 As String,
                           ByVal value3 As String,
                           ByVal value4 As String,
                           ByVal value5 As String, ByVal appendSeparator As Boolean) As String
        Dim result As String

        ' Replacements run in order, so text inserted for an earlier placeholder is scanned by
        ' later ones: value1 "HHH2" with value2 "x" gives "x". For "HHH1-HHH2" with "a" and "b",
        ' the result is "a-b".
        result = template.Replace("HHH1", value1).
         Replace("HHH2", value2).
         Replace("HHH3", value3).
         Replace("HHH4", value4).
         Replace("HHH5", value5)
        ' With appendSeparator set, "a-b" becomes "a-b", then CRLF, then the separator text.
        If appendSeparator Then
            result = result & vbCrLf & TemplateParts.Separator
        End If

        ApplyTemplate = result
    End Function

    ''' <summary>
    ''' Deletes one entry together with its contiguous run of groups, the rows of those groups,
    ''' their cells and the cells' lines, then closes the gaps and renumbers everything that pointed
    ''' past them.
    ''' </summary>
    Friend Sub RemoveEntry(ByVal entryIndex As Integer)
        Dim firstGroup As Integer
        Dim lastGroup As Integer
        Dim groupsRemoved As Integer
        Dim firstRow As Integer
        Dim lastRow As Integer
        Dim rowsRemoved As Integer
        Dim firstCell As Integer
        Dim lastCell As Integer
        Dim cellsRemoved As Integer
        Dim firstLine As Integer
        Dim lastLine As Integer
        Dim linesRemoved As Integer
        Dim target As Integer
        Dim index As Integer
        Dim position As Integer

        ' Each level's span comes from the first and last child of the previous level's span, so
        ' every range is assumed contiguous and ordered by its parent.
        firstGroup = ClipRegionHelpers.EntryFirstGroup(entryIndex)
        lastGroup = ClipRegionHelpers.EntryLastGroup(entryIndex)
        groupsRemoved = lastGroup - firstGroup + 1
        firstRow = ClipRegionHelpers.GroupFirstRow(firstGroup)
        lastRow = ClipRegionHelpers.GroupLastRow(lastGroup)
        rowsRemoved = lastRow - firstRow + 1
        firstCell = ClipRegionHelpers.RowFirstCell(firstRow)
        lastCell = ClipRegionHelpers.RowLastCell(lastRow)
        cellsRemoved = lastCell - firstCell + 1
        firstLine = ClipRegionHelpers.CellFirstLine(firstCell)
        lastLine = ClipRegionHelpers.CellLastLine(lastCell)
        linesRemoved = lastLine - firstLine + 1

        ' Shifts later entries down one slot; when entryIndex is the last entry, this loop and the
        ' ones below run zero times.
        For index = entryIndex + 1 To ClipRegionHelpers.EntryCount
            ClipRegionHelpers.EntryFirstGroup(index - 1) = ClipRegionHelpers.EntryFirstGroup(index)
            ClipRegionHelpers.EntryLastGroup(index - 1) = ClipRegionHelpers.EntryLastGroup(index)
        Next

        ' Moves the groups after the removed span down to start at firstGroup, copying every
        ' parallel group array so they stay aligned.
        target = firstGroup
        For index = lastGroup + 1 To ClipRegionHelpers.GroupCount
            ClipRegionHelpers.GroupKinds(target) = ClipRegionHelpers.GroupKinds(index)
            ClipRegionHelpers.GroupBounds(target) = ClipRegionHelpers.GroupBounds(index)
            ClipRegionHelpers.GroupFirstRow(target) = ClipRegionHelpers.GroupFirstRow(index)
            ClipRegionHelpers.GroupLastRow(target) = ClipRegionHelpers.GroupLastRow(index)
            target += 1
        Next

        target = firstRow
        For index = lastRow + 1 To ClipRegionHelpers.RowCount
            ClipRegionHelpers.RowKinds(target) = ClipRegionHelpers.RowKinds(index)
            ClipRegionHelpers.RowBounds(target) = ClipRegionHelpers.RowBounds(index)
            ClipRegionHelpers.RowFirstCell(target) = ClipRegionHelpers.RowFirstCell(index)
            ClipRegionHelpers.RowLastCell(target) = ClipRegionHelpers.RowLastCell(index)
            target += 1
        Next

        target = firstCell
        For index = lastCell + 1 To ClipRegionHelpers.CellCount
            ClipRegionHelpers.CellKinds(target) = ClipRegionHelpers.CellKinds(index)
            ClipRegionHelpers.CellStyles(target) = ClipRegionHelpers.CellStyles(index)
            ClipRegionHelpers.CellFonts(target) = ClipRegionHelpers.CellFonts(index)
            ClipRegionHelpers.CellFlags(target) = ClipRegionHelpers.CellFlags(index)
            ClipRegionHelpers.CellAlignments(target) = ClipRegionHelpers.CellAlignments(index)
            ClipRegionHelpers.CellBounds(target) = ClipRegionHelpers.CellBounds(index)
            ClipRegionHelpers.CellFirstLine(target) = ClipRegionHelpers.CellFirstLine(index)
            ClipRegionHelpers.CellLastLine(target) = ClipRegionHelpers.CellLastLine(index)
            ClipRegionHelpers.CellTexts(target) = ClipRegionHelpers.CellTexts(index)
            ClipRegionHelpers.CellColors(target) = ClipRegionHelpers.CellColors(index)
            ClipRegionHelpers.CellBackColors(target) = ClipRegionHelpers.CellBackColors(index)
            ClipRegionHelpers.CellBorders(target) = ClipRegionHelpers.CellBorders(index)
            ClipRegionHelpers.CellWidths(target) = ClipRegionHelpers.CellWidths(index)
            ClipRegionHelpers.CellHeights(target) = ClipRegionHelpers.CellHeights(index)
            ClipRegionHelpers.CellTags(target) = ClipRegionHelpers.CellTags(index)
            ClipRegionHelpers.CellValues(target) = ClipRegionHelpers.CellValues(index)
            ClipRegionHelpers.CellIndexes(target) = ClipRegionHelpers.CellIndexes(index)
            target += 1
        Next

        target = firstLine
        ' The same move for lines: everything after lastLine slides down by linesRemoved.
        For index = lastLine + 1 To ClipRegionHelpers.LineCount
            ClipRegionHelpers.LineTexts(target) = ClipRegionHelpers.LineTexts(index)
            ClipRegionHelpers.LineWidths(target) = ClipRegionHelpers.LineWidths(index)
            target += 1
        Next

        ' Counts drop only after all moves, so the loops above could still read the old tail.
        ClipRegionHelpers.EntryCount -= 1
        ClipRegionHelpers.GroupCount -= groupsRemoved
        ClipRegionHelpers.RowCount -= rowsRemoved
        ClipRegionHelpers.CellCount -= cellsRemoved
        ClipRegionHelpers.LineCount -= linesRemoved
        ' Resizing happens after the moves, so any slots dropped by smaller counts have already
        ' been copied down.
        MenuModule.ResizeItemArrays(ClipRegionHelpers.EntryCount, ClipRegionHelpers.GroupCount, ClipRegionHelpers.RowCount, ClipRegionHelpers.CellCount, ClipRegionHelpers.LineCount)

        ' Moved entries still point at their old group numbers; subtracting the removed count
        ' fixes them. If entry 2 owned groups 3 to 4 and entry 3 owned 5 to 6, the old entry 3 now
        ' sits at slot 2 and points to groups 3 to 4.
        For index = entryIndex To ClipRegionHelpers.EntryCount
            ClipRegionHelpers.EntryFirstGroup(index) = ClipRegionHelpers.EntryFirstGroup(index) - groupsRemoved
            ClipRegionHelpers.EntryLastGroup(index) = ClipRegionHelpers.EntryLastGroup(index) - groupsRemoved
        Next
        For index = firstGroup To ClipRegionHelpers.GroupCount
            ClipRegionHelpers.GroupFirstRow(index) = ClipRegionHelpers.GroupFirstRow(index) - rowsRemoved
            ClipRegionHelpers.GroupLastRow(index) = ClipRegionHelpers.GroupLastRow(index) - rowsRemoved
        Next
        For index = firstRow To ClipRegionHelpers.RowCount
            ClipRegionHelpers.RowFirstCell(index) = ClipRegionHelpers.RowFirstCell(index) - cellsRemoved
            ClipRegionHelpers.RowLastCell(index) = ClipRegionHelpers.RowLastCell(index) - cellsRemoved
        Next
        For index = firstCell To ClipRegionHelpers.CellCount
            ClipRegionHelpers.CellFirstLine(index) = ClipRegionHelpers.CellFirstLine(index) - linesRemoved
            ClipRegionHelpers.CellLastLine(index) = ClipRegionHelpers.CellLastLine(index) - linesRemoved
        Next

        ' Stored entry numbers above the removed one drop by one; references equal to entryIndex
        ' are left unchanged.
        For position = 1 To ClipRegionHelpers.ReferenceCount
            If ClipRegionHelpers.ReferenceEntries(position) > entryIndex Then
                ClipRegionHelpers.ReferenceEntries(position) = ClipRegionHelpers.ReferenceEntries(position) - 1
            End If
        Next
        If ClipRegionHelpers.SelectedEntry > entryIndex Then
            ClipRegionHelpers.SelectedEntry -= 1
        End If

        For position = 1 To ClipRegionHelpers.LinkCount
            If ClipRegionHelpers.LinkEntries(position) > entryIndex Then
                ClipRegionHelpers.LinkEntries(position) = ClipRegionHelpers.LinkEntries(position) - 1
            End If
        Next
        If ClipRegionHelpers.CurrentEntry > entryIndex Then
            ClipRegionHelpers.CurrentEntry -= 1
        End If
    End Sub

    ''' <summary>
    ''' Handles a one-shot activation request and passes it on only when the editor form is the
    ''' active form.
    ''' </summary>
    Friend Sub OnFormActivated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim isCurrent As Boolean
        Dim isActive As Boolean

        If ClipRegionHelpers.ActivationPending Then
            ' The pending flag is cleared before the form check, so an activation of any other
            ' form also uses up the request.
            ClipRegionHelpers.ActivationPending = False
            If System.Windows.Forms.Form.ActiveForm Is TimingState.EditorForm Then
                isCurrent = ClipRegionHelpers.LastIndex = ClipRegionHelpers.CurrentIndex
                ' isActive is evaluated only when the indexes differ, so a match passes (True,
                ' False) and a mismatch passes False together with the active-form result.
                If Not isCurrent Then isActive = System.Windows.Forms.Form.ActiveForm Is TimingState.EditorForm
                If isCurrent OrElse isActive Then
                    ActivationHandler.HandleActivation(isCurrent, isActive)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Disposes the drawing surface and the preview bitmap if they exist and clears their related
    ''' graphics references.
    ''' </summary>
    Friend Sub ReleaseResources()
        If GraphicsBuffer.Surface IsNot Nothing Then
            GraphicsBuffer.Surface.Dispose()
            ' Resetting to Nothing makes a repeated call skip the Dispose.
            GraphicsBuffer.Surface = Nothing
            ClipRegionHelpers.Graphics2 = Nothing
        End If

        If PreviewSettings2.PreviewBitmap IsNot Nothing Then
            PreviewSettings2.PreviewBitmap.Dispose()
            PreviewSettings2.PreviewBitmap = Nothing
            ClipRegionHelpers.PreviewGraphics = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Decides from a line's command flags whether to open the text entry dialog or run dispatcher
    ''' command 85.
    ''' </summary>
    Friend Sub ParseLine(ByVal column As Integer,
                                  ByVal row As Integer,
                                  ByVal lineIndex As Integer)
        Dim command As String
        Dim hasText As Boolean
        Dim hasValue As Boolean
        Dim isLocked As Boolean

        hasText = False
        hasValue = False
        isLocked = False
        command = ClipRegionHelpers.LineCommands(lineIndex)
        ' An empty command leaves all three flags False, so nothing below happens; a Nothing
        ' command throws on Length.
        If command.Length > 0 Then
            ViewRenderer.ParseFlags(2, command, hasText, hasValue, isLocked)
        End If
        ' The dialog opens for text or value flags when the line is not locked: text alone,
        ' unlocked, opens it; text alone, locked, does nothing.
        If hasText OrElse hasValue Then
            If Not isLocked Then
                ScreenUtilities.ShowTextEntryDialog(column, row, lineIndex)
            End If
        End If
        ' Command 85 runs only when text, value and locked are all set, which is exactly the case
        ' where the dialog is skipped.
        If hasText Then
            If hasValue Then
                If isLocked Then
                    CommandDispatcher.Execute(85, lineIndex)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Step 1 redoes layout and toolbar state; step 2 polls input and applies the current tool; any
    ''' other stepKind does nothing.
    ''' </summary>
    Friend Sub RunStep(ByVal stepKind As Integer)
        Dim column As Integer
        Dim row As Integer
        Dim tool As Integer

        If stepKind = 1 Then
            TextDrawing.RefreshLayout()
            TimingState.MainWindow.ArrangePanels()
            CellGeometry.Recalculate()
            ProjectInfo.ToolBarHost.UpdateToolBarStates()
        End If

        If stepKind = 2 Then
            InputTools.Poll()
            SelectionTools.Update()
            ' A tool value of -1 ends the step after polling, before any tool is applied.
            If ToolState.CurrentTool = -1 Then
                Exit Sub
            End If
            ' The tool is read once, so if a later call changes CurrentTool, the dispatch below is
            ' unaffected.
            tool = ToolState.CurrentTool

            ' column and row are never assigned in this routine, so these calls receive 0 unless
            ' ToolActions.Apply sets them by reference.
            If tool = 2 OrElse tool = 3 OrElse tool = 8 OrElse tool = 12 Then
                ToolActions.Apply(ColorPalette2.CurrentColor, tool, column, row)
                If EditTracker.Modified Then
                    DeactivateHelper.SetActive(False)
                    Rules.Apply(1, 0, 1)
                End If
            End If

            ' Tools 5, 7, 9 and 11 pass the tool width and image size instead of column and row;
            ' as with the other tools, rule set 1 runs only if the edit marked the document
            ' modified.
            Select Case tool
                Case 5, 7, 9, 11
                    ToolActions.Apply(ColorPalette2.CurrentColor, tool, ToolOptions.Width, ImageSettings.Size)
                    If EditTracker.Modified Then
                        DeactivateHelper.SetActive(False)
                        Rules.Apply(1, 0, 1)
                    End If
            End Select

            If tool = 6 Then
                ToolActions.Apply(ColorPalette2.CurrentColor, tool, column, row)
                If EditTracker.Modified Then
                    DeactivateHelper.SetActive(False)
                    Rules.Apply(1, 0, 1)
                End If
            End If

            ' Tool 10 applies rules without checking EditTracker.Modified; outside preview mode,
            ' each visible or ready layer adds its own rule number (1 to 4, and 9 for the list
            ' cache).
            If tool = 10 Then
                ToolActions.Apply(ColorPalette2.CurrentColor, tool, column, row)
                Gui.ApplyPendingUpdates(ScrollState.Horizontal, ZoomState.Enabled, SecureStreamState.IsAuthenticated)
                ' The preview-mode checks read the flag again after ApplyPendingUpdates, so the
                ' view mode switch reflects any change it made.
                If Not ClipRegionHelpers.IsPreviewMode Then
                    If DepthCounter.Enabled AndAlso LayerState.Visible Then
                        If FileTypeExtensions.FileExtensions Then
                            Rules.Apply(1, 0, 1)
                        End If
                        If GuideState.Visible Then
                            Rules.Apply(1, 0, 2)
                        End If
                        If BitmapCache.IsReady Then
                            Rules.Apply(1, 0, 3)
                        End If
                        If OverlayState.Visible Then
                            Rules.Apply(1, 0, 4)
                        End If
                    End If
                    If DepthCounter.Enabled AndAlso ListCache.IsReady Then
                        Rules.Apply(1, 0, 9)
                    End If
                End If
                If ClipRegionHelpers.IsPreviewMode Then
                    DglViewerHelpers.SetViewMode(2)
                End If
            End If
        End If
    End Sub

End Module
