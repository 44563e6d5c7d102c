''' <summary>
''' Handles cell drawing and per-layer updates through shared module state. DrawRegion picks between
''' drawing a full cell and filling its background. InitBuffers shrinks a set of shared tables to
''' one element each. ApplyLayer walks the shape, item, marker, pending, event, link and mark tables
''' for one layer, passing each chosen code and value pair to TransitionTable.ApplyTransition in a
''' fixed order and compacting afterwards. RunStartup runs a reset sequence that ends by marking
''' startup done, unless a draw is busy.
''' </summary>
Module ImageRenderer

    Friend Sub DrawRegion(ByVal column As Integer, ByVal row As Integer, ByVal layer As Integer, ByVal clip As Region)
        ' drawFull starts False. With clipping off it is forced True, and with clipping on only
        ' CheckBackground can change it. The two final tests are opposites, so exactly one of
        ' DrawCell and FillBackground runs.
        Dim drawFull As Boolean

        If Not ClipRegionHelpers.clipEnabled Then
            drawFull = True
        End If

        If ClipRegionHelpers.clipEnabled Then
            ClipTester.CheckBackground(drawFull)
        End If

        If drawFull Then
            CellGeometry.DrawCell(column, row, layer, clip)
        End If

        If Not drawFull Then
            AudioPlayerHelpers.FillBackground(column, row)
        End If
    End Sub

    Friend Sub InitBuffers()
        ClosingCounter.Count += 1

        ShapeFileFormat.RecordCount = 0
        ' ReDim without Preserve discards the old contents and leaves a single element at index 0.
        ReDim FileTypeExtensions.Offsets(0)
        ReDim ListCache.Items(0)
        ReDim FontDefaults.Sizes(0)
        ReDim ButtonTexts.Indexes(0)
        ReDim EventTables.Extras(0)
        ReDim ToolbarStrings.Flags(0)
        ReDim frameTick.Data(0)
    End Sub

    Friend Sub ApplyLayer(ByVal layerIndex As Integer, ByVal mode As Integer, ByRef changed As Boolean)
        ' Counters are read before they are incremented, so ExportedPages gets the old sum:
        ' CaptionIndex 3 and Ticks 2.0 give 5.
        Dim captionIndex As Integer = WindowSettings.CaptionIndex
        Dim ticks As Single = TickState.Ticks
        WindowSettings.CaptionIndex = captionIndex + 1
        TickState.Ticks = ticks + 1
        DocumentExportOptions.ExportedPages = captionIndex + CInt(ticks)

        Dim layer As LayoutModule.GridLayout = LayerStore.Layers(layerIndex)
        Dim code As Integer
        Dim value As Integer
        Dim i As Integer

        ' A LastShape of 0 means no shapes, otherwise the range from FirstShape to LastShape is
        ' inclusive. changed is handed to every ApplyTransition call, and ApplyLayer never assigns
        ' it itself.
        If layer.LastShape <> 0 Then
            For i = layer.FirstShape To layer.LastShape
                code = ShapeTable.Kinds(i)
                value = ShapeFileFormat.LayerCodes(i)
                TransitionTable.ApplyTransition(code, value, mode, changed)
            Next
        End If

        For i = 1 To ClipRegionHelpers.ItemCount
            code = ClipRegionHelpers.ItemKinds(i)
            Select Case code
                ' Only item kinds 4 to 7 are forwarded, and other items are skipped.
                Case 4, 5, 6, 7
                    value = ClipRegionHelpers.ItemValues(i)
                    TransitionTable.ApplyTransition(code, value, mode, changed)
            End Select
        Next

        For i = 1 To ClipRegionHelpers.MarkerCount
            code = ClipRegionHelpers.MarkerKinds(i)
            ' Only the first marker of kind 32 is applied, since Exit For ends the scan there.
            If code = 32 Then
                value = ClipRegionHelpers.MarkerValues(i)
                TransitionTable.ApplyTransition(code, value, mode, changed)
                Exit For
            End If
        Next

        If ClipRegionHelpers.PendingKind <> 0 Then
            code = ClipRegionHelpers.PendingKind
            value = ClipRegionHelpers.PendingValue
            TransitionTable.ApplyTransition(code, value, mode, changed)
        End If

        If layer.LastEvent > 0 Then
            ' The events are scanned three times so that every kind 1 to 7 is applied before any
            ' kind 11, and those before kinds 21 to 24, 31, 32 and 41 to 46. Event kinds outside
            ' these sets are never forwarded.
            For i = layer.FirstEvent To layer.LastEvent
                code = EventTables.Kinds(i)
                Select Case code
                    Case 1, 2, 3, 4, 5, 6, 7
                        value = AudioTiming.Values(i)
                        TransitionTable.ApplyTransition(code, value, mode, changed)
                End Select
            Next
        End If

        If layer.LastEvent > 0 Then
            For i = layer.FirstEvent To layer.LastEvent
                code = EventTables.Kinds(i)
                If code = 11 Then
                    value = AudioTiming.Values(i)
                    TransitionTable.ApplyTransition(code, value, mode, changed)
                End If
            Next
        End If

        If layer.LastEvent > 0 Then
            For i = layer.FirstEvent To layer.LastEvent
                code = EventTables.Kinds(i)
                Select Case code
                    Case 21 To 24, 31, 32, 41 To 46
                        value = AudioTiming.Values(i)
                        TransitionTable.ApplyTransition(code, value, mode, changed)
                End Select
            Next
        End If

        If layer.LastLink <> 0 Then
            For i = layer.FirstLink To layer.LastLink
                code = LinkTable.Kinds(i)
                value = LinkValues.Items(i)
                TransitionTable.ApplyTransition(code, value, mode, changed)
            Next
        End If

        If layer.LastMark <> 0 Then
            For i = layer.FirstMark To layer.LastMark
                code = MarkTable.Kinds(i)
                value = MarkValues.Items(i)
                TransitionTable.ApplyTransition(code, value, mode, changed)
            Next
        End If

        ' Runs once, after every transition of the layer has been applied.
        Writer.CompactCodes(2)
    End Sub

    Friend Sub RunStartup()
        Counters.StartupCount += 1
        ' Both counters rise even when a busy draw makes the routine return early.
        BufferConfig.Threshold += 1

        If DrawTileImage.Busy Then
            Exit Sub
        End If

        If LinkTable.Dirty Then
            StyleHelpers.ApplyMode(2)
        End If

        ' The main window is activated only when activation is not suppressed and the About window
        ' is hidden.
        If Not ChartLayout.Suppressed AndAlso Not ProjectInfo.AboutWindow.Visible Then
            TimingState.MainWindow.ActivateWindow()
        End If

        Gui.ApplyPendingUpdates(False, True, True)
        LegendHelpers.Reset()
        GridHelpers.Reset()
        RulerHelpers.Reset()
        MediaPlaybackHelpers.DisposeResources()
        SelectionTools.HideAll()
        DisplayRoutines.ResetPositions()
        ProjectInfo.ToolBarHost.ShowStatus(3)
        ' This is set last, so it is True only after every reset step above has returned.
        FormRegistry.StartupDone = True
    End Sub

End Module
