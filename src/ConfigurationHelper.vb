Imports System.IO

Module ConfigurationHelper

    'go to the chosen page and bring library and playlist up to date
    Friend Sub GoToPage(ByVal pageNumber As Integer, ByVal redrawCanvas As Boolean)

        ' Each flag records whether its step below changed something, so the later steps run only
        ' when needed: the list refill after a library or playlist switch, and the saving and
        ' status update after a page switch.
        Dim playlistChanged As Boolean
        Dim libraryChanged As Boolean
        Dim libraryValue As Integer
        Dim listIndex As Integer
        Dim pageChanged As Boolean = False
        libraryChanged = False
        playlistChanged = False

        ' A refresh happens only for a different page. The library check below reads
        ' CurrentPageNumber after this block, so whichever page is current at that point decides
        ' the library.
        If pageNumber <> CellValue.CurrentPageNumber Then

            'command
            LSD_Module1.RefreshViews(pageNumber, redrawCanvas)
            pageChanged = True

        End If

        'check the library of the current entry
        libraryValue = ChartDefaults.Pages(CellValue.CurrentPageNumber).LibraryIndex
        ' The library is switched only when the page's LibraryIndex differs from the loaded one,
        ' so a repeated call on the same page does not reload it.
        If libraryValue <> ShapeLibraryPaths.CurrentLibrary Then

            LibraryLoader.SelectLibrary(libraryValue)
            libraryChanged = True

        End If

        'check the playlist of the current library
        Dim playlistValue As Integer = LibraryTable.Items(ShapeLibraryPaths.CurrentLibrary).PlaylistIndex
        ' The playlist comes from the library that is current after the step above, so the library
        ' must be settled before this comparison.
        If playlistValue <> frameTick.CurrentPlaylist Then

            ViewRenderer.SelectPlaylist(playlistValue)
            playlistChanged = True

        End If

        ' Tips are added only after a real page change, while the tips panel is visible and no
        ' dialog is active.
        If pageChanged AndAlso InfoWindows.InfoWindow.TipsPanel.Visible AndAlso ResizeTracker.ActiveDialog Is Nothing Then

            'add tips into the info window
            InfoWindows.InfoWindow.ShowTips(True)

        End If

        'make sure listviews are filled
        If libraryChanged OrElse playlistChanged Then

            ' The list index is the current playlist plus the TopIndex offset; for example,
            ' playlist 2 with TopIndex 5 gives 7.
            listIndex = frameTick.CurrentPlaylist + ListOffsets.TopIndex
            ListFiller.FillList(1, frameTick.CurrentPlaylist, listIndex)

        End If

        If pageChanged Then

            ' After a page change, the library and user settings are saved and the play log is
            ' reset before the status is shown.
            LibraryWriter.SaveLibrary()
            UserSettings.Save()
            PlayLog.Reset()
            ProjectInfo.ToolBarHost.ShowStatus(3)

        End If

        'update tab pages
        TabDisplay.UpdateTabs()

    End Sub

    'read one record, or all records when the index is -1
    Friend Sub ReadRecords(ByVal reader As BinaryReader, ByVal recordIndex As Integer)

        ' With -1, the record count is read from the stream first and the buffers are sized from
        ' it. Any other index reads a single record into its existing slot, so the count and
        ' buffers must already be set.
        If recordIndex = -1 Then

            SlideLayout.RecordCount = reader.ReadInt16
            ' A count outside 0 to 1000 raises error 4008 before any buffer is allocated. A count
            ' of 0 gives the loop 1 To 0, which reads nothing.
            If SlideLayout.RecordCount < 0 OrElse SlideLayout.RecordCount > 1000 Then

                'corrupt
                Err.Raise(4008)

            End If
            RecordBuffers.Allocate(SlideLayout.RecordCount)

        End If

        Dim lastRecord As Integer
        Dim firstRecord As Integer
        If recordIndex = -1 Then

            firstRecord = 1
            lastRecord = SlideLayout.RecordCount

        End If

        If recordIndex <> -1 Then

            firstRecord = recordIndex
            lastRecord = recordIndex

        End If

        Dim record As TextRenderModule.CursorState
        ' Each record is read in a fixed order: four Int16 values, a string, then two Int32
        ' values. The stream must hold them in exactly this order, or every later field is
        ' misread.
        For recordLoop As Integer = firstRecord To lastRecord

            record.X = reader.ReadInt16
            record.Y = reader.ReadInt16
            record.Width = reader.ReadInt16
            record.Height = reader.ReadInt16
            StringIO.ReadString(reader, record.Content)
            record.Delay = reader.ReadInt32
            record.Limit = reader.ReadInt32
            SlideStore.Records(recordLoop) = record

        Next

    End Sub

    'close the reader and the file stream
    Friend Sub CloseStreams(ByRef fileStream As FileStream, ByRef reader As BinaryReader)

        ' Errors are ignored so both variables are cleared even if Close fails. Because the
        ' arguments are ByRef, the caller's own variables end up Nothing.
        On Error Resume Next
        If reader IsNot Nothing Then

            reader = Nothing

        End If

        If fileStream IsNot Nothing Then

            fileStream.Close()
            fileStream = Nothing

        End If

    End Sub

    'draw the frame border
    Friend Sub DrawFrame(ByVal graphics As Graphics, ByVal bounds As Rectangle)

        RegionRenderer2.DrawBorder(graphics, bounds, ChartDefaults.FrameColor)

    End Sub

    'resize all clip arrays
    Friend Sub ResizeClipArrays(ByVal itemCount As Integer, ByVal pageCount As Integer)

        ' Per-item arrays take itemCount, and only ClipPageIds and ClipPageFlags take pageCount. A
        ' new per-item array must be added here with itemCount or it falls out of step with the
        ' others.
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipIds, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipLefts, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipTops, itemCount)
        ShapeArrays.ResizeShapes(ClipRegionHelpers.ClipShapes, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipRights, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipNames, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipCaptions, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipFonts, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipImages, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipSounds, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipBottoms, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipColors, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipBackColors, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipLinks, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipNotes, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipStyles, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipTags, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipTitles, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipPaths, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipKeys, itemCount)
        TalkingBookTools.ResizeStringArray(ClipRegionHelpers.ClipLabels, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipOrders, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipGroups, itemCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipPageIds, pageCount)
        FileLoaderHelpers.ResizeArray(ClipRegionHelpers.ClipPageFlags, pageCount)
        ' The float arrays are sized through ExpandFloats rather than ResizeArray.
        FileLoader.ExpandFloats(ClipRegionHelpers.ClipAngles, itemCount)
        FileLoader.ExpandFloats(ClipRegionHelpers.ClipScales, itemCount)
        FileLoader.ExpandFloats(ClipRegionHelpers.ClipOpacity, itemCount)

    End Sub

    'write the file header
    Friend Sub WriteHeader(ByVal writer As BinaryWriter, ByVal version As String, ByVal headerParts() As String)

        ' Only the last element of headerParts is written, after the fixed marker and the version,
        ' all as raw ASCII bytes with no length prefix. Non-ASCII characters become question
        ' marks, and an empty array makes lastIndex -1 so the index throws.
        Dim lastIndex As Integer = headerParts.Length - 1
        writer.Write(New System.Text.ASCIIEncoding().GetBytes("BrireLor" & version & headerParts(lastIndex)))

    End Sub

    'show the page editor dialog
    Friend Sub ShowPageDialog(ByVal mode As Integer)

        ' The edit is prepared before the mode is set. Modes 1 and 2 choose EditMode 4 and 5; any
        ' other mode leaves EditMode as it was.
        PageEditor.PrepareEdit(True, True, True)

        If mode = 1 Then
            ClipRegionHelpers.EditMode = 4
        End If
        If mode = 2 Then
            ClipRegionHelpers.EditMode = 5
        End If

        ClipRegionHelpers.EditorWindow = New PageEditorForm
        ' ShowDialog blocks until the editor closes. The form is then disposed and the shared
        ' reference cleared so no later code reaches a disposed window.
        ClipRegionHelpers.EditorWindow.ShowDialog()
        ClipRegionHelpers.EditorWindow.Dispose()
        ClipRegionHelpers.EditorWindow = Nothing

        ' Views are redrawn for the current page only when the editor reports a change.
        If EditorState.Changed Then
            LSD_Module1.RefreshViews(CellValue.CurrentPageNumber, True)
        End If

    End Sub

End Module
