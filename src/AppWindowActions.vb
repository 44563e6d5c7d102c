' Provides application actions: a message dialog worded by how many items are selected, restoring
' the main window after a task, adding elapsed ticks to a running total, stopping the open media
' slot, and reading a table of contents from a verified data block. ReadTableOfContents extracts
' block 4 into memory, checks the section heading through FindSection, then reads entries into
' parallel arrays. CurrentPageHandle and StartTime are shared module state used by
' AccumulateElapsedTime.
Imports System.IO

Module AppWindowActions
    ''' <summary>
    ''' Per-block values indexed by block number and passed to ExtractVerifiedBlock;
    ''' ReadTableOfContents uses index 4.
    ''' </summary>
    Friend BlockKeys As Integer()
    Friend BlockVersions As Short()
    Friend BlockFlags As Short()
    ''' <summary>
    ''' Integer.MinValue means no page, which stops AccumulateElapsedTime from showing the current
    ''' item.
    ''' </summary>
    Friend CurrentPageHandle As Integer
    Friend StartTime As Long
    Friend Sub ShowMessageDialog()
        Dim Selected As Integer = ClipRegionHelpers.SelectedCount
        Dim MessageNumber As Integer
        ' 1–10 selected gives message 90 and 11 or more gives 91; zero or a negative count leaves
        ' MessageNumber at its default 0.
        If Selected >= 1 AndAlso Selected <= 10 Then
            MessageNumber = 90
        End If
        If Selected >= 11 Then
            MessageNumber = 91
        End If
        Dim MessageText As String
        DeactivateHelper.GetMessageText(MessageNumber, MessageText)
        TimingSettings.MessageDialog = New MessageForm()
        With TimingSettings.MessageDialog
            .Text = MessageText
            .DialogStyle = 7
            .OwnerLeft = ClipRegionHelpers.DialogLeft
            .OwnerTop = ClipRegionHelpers.DialogTop
        End With
        ' ShowDialog blocks until the dialog closes; it is then disposed and the shared reference
        ' cleared.
        TimingSettings.MessageDialog.ShowDialog()
        TimingSettings.MessageDialog.Dispose()
        TimingSettings.MessageDialog = Nothing
    End Sub

    Friend Sub ShowMainWindow(ByVal selectContents As Boolean, ByVal showFirstPage As Boolean)
        TimingState.ScreenGrabForm.EnableControls(True)
        WindowState2.ToolsForm.ResetView()
        WindowState2.ToolsForm.ApplyChanges(False, 0, False, False)
        Dim Position As Integer
        ' The position is read between the two ApplyChanges calls and passed to Rules.Apply below.
        ChartDataModule.GetPlaybackPosition(Position)
        WindowLayoutHelper.SetDisplayFlags(True, False, False, False)
        CommandStates.SetState(11, 4)
        WindowState2.ToolsForm.ApplyChanges(False, 0, True, True)
        Rules.Apply(1, Position, 1)
        If selectContents Then
            ProjectInfo.ToolBarHost.ContentTree.Select()
        End If
        If showFirstPage Then
            ConfigurationHelper.GoToPage(1, True)
        End If
        If OptionsForm IsNot Nothing Then
            OptionsForm.ShowAllCheckBox.Checked = True
        End If
        TimingState.ScreenGrabForm.Activate()
    End Sub

    Friend Sub AccumulateElapsedTime(ByRef TotalTime As Long)
        ' Requires ItemIndex at most ItemCount - 1, so with 3 items index 2 shows an item and
        ' index 3 does not.
        If DepthCounter.IsPlaying AndAlso SecureStreamState.IsEncrypting AndAlso ClipRegionHelpers.ItemCount > 0 AndAlso ClipRegionHelpers.ItemIndex <= ClipRegionHelpers.ItemCount - 1 AndAlso CurrentPageHandle <> Integer.MinValue Then
            TimingState.ScreenGrabForm.ShowItem(ClipRegionHelpers.ItemPositions(ClipRegionHelpers.ItemIndex), ClipRegionHelpers.DisplayMode)
            BannerSettings.NeedsRefresh = True
        End If
        If SpeechWindow IsNot Nothing AndAlso SpeechWindow.IsActive Then
            SpeechWindow.UpdateView()
            If Not PrintLayout.IsDuplexEnabled Then
                SpeechWindow.SetVisible(True)
            End If
        End If
        Dim Elapsed As Long
        Dim CurrentTime As Long
        TickSource.ReadTicks(CurrentTime)
        ' CInt narrows the tick difference to Integer, so a difference outside that range throws
        ' OverflowException.
        Elapsed = CInt(CurrentTime - StartTime)
        TotalTime = TotalTime + Elapsed
        ArchiveSettings.IsArchiveEnabled = False
    End Sub

    Friend Sub CloseCurrentMedia()
        ' Integer.MinValue marks no open slot, so nothing is stopped or closed.
        If ResizeTracker.MediaSlot <> Integer.MinValue Then
            AudioDevice.StopSlot(ResizeTracker.MediaSlot)
            ScreenUtilities.CloseMediaSlot(ResizeTracker.MediaSlot)
        End If
    End Sub

    Friend Sub ResetCryptoState()
        CryptoState.CipherStream = Nothing
    End Sub

    Friend Sub ApplyRateSetting()
        TimingState.ScreenGrabForm.MediaPlayer.settings.rate = PlaybackSettings.Rate
    End Sub

    Friend Sub ReadTableOfContents(ByRef EntryCount As Integer, ByRef EntryTitles() As String, ByRef EntryFiles() As String, ByRef MarkCounts() As Short, ByRef EntryOffsets() As Integer, ByRef FirstValues() As Short, ByRef SecondValues() As Short, ByRef ThirdValues() As Short, ByRef FourthValues() As Short, ByRef TotalValues() As Short, ByRef HasTable As Boolean, ByRef Success As Boolean)
        Dim BackColour As Color
        Dim TextColour As Color
        Dim BlockStream As MemoryStream
        Dim HeaderLength As Integer
        Dim Reader As BinaryReader
        Dim Heading As String
        Dim Found As Boolean
        Dim PartA As Short
        Dim PartB As Short
        Dim PartC As Short
        Dim PartD As Short
        Dim FirstValue As Short
        Dim SecondValue As Short
        Dim ThirdValue As Short
        Dim FourthValue As Short
        Dim SkippedSingle As Single
        Dim SkippedValue As Integer
        Dim SkippedMark As Short
        Dim Entries As Integer
        Dim Counter As Integer
        Dim MarkIndex As Integer

        ' Any error logs, resumes at ErrorRecover, which resets document state and the page cache,
        ' closes the stream and reader while ignoring further errors, then exits through
        ' ExitFailed with Success False.
        On Error GoTo ErrorHandler
        ' A zero size for block 4 means there is no table, so HasTable and Success both end False.
        If ButtonDefaults.BlockSizes(4) > 0 Then
            HasTable = True
        Else
            HasTable = False
            GoTo ExitFailed
        End If
        MiscUtilities.ExtractVerifiedBlock(TextExporter.OutputStream, 1, 1, 1, 3, 4, AnimationCurves.BlockOffsets(4), ButtonDefaults.BlockSizes(4), TableData.BlockChecks(4), BlockKeys(4), BlockVersions(4), BlockFlags(4), BlockStream)
        BlockStream.Position = 0
        Reader = New BinaryReader(BlockStream)
        ' When the heading does not match, control falls through to ExitFailed.
        FindSection(Reader, "/TBC - Talking Book - table of Contents", ToolbarStrings.FileVersion, Found, HeaderLength)
        If Found Then
            ' Seven heading records, each a string, an Int32 and a Single, are read only to reach
            ' the colours that follow.
            For Counter = 0 To 6
                StringIO.ReadString(Reader, Heading)
                SkippedValue = Reader.ReadInt32()
                SkippedSingle = Reader.ReadSingle()
            Next
            ColorIO.ReadColor(Reader, TextColour)
            ColorIO.ReadColor(Reader, BackColour)
            EntryCount = Reader.ReadInt32()
            ' Counts outside 0–1000 raise error 4004 into the handler; a count of 0 gives ReDim
            ' with bound -1, which makes the arrays empty.
            If EntryCount < 0 OrElse EntryCount > 1000 Then
                Err.Raise(4004)
            End If
            Entries = EntryCount
            ReDim EntryTitles(Entries - 1)
            ReDim EntryFiles(Entries - 1)
            ReDim MarkCounts(Entries - 1)
            ReDim EntryOffsets(Entries - 1)
            ReDim FirstValues(Entries - 1)
            ReDim SecondValues(Entries - 1)
            ReDim ThirdValues(Entries - 1)
            ReDim FourthValues(Entries - 1)
            ReDim TotalValues(Entries - 1)
            For Counter = 0 To Entries - 1
                StringIO.ReadString(Reader, EntryTitles(Counter))
                StringIO.ReadString(Reader, EntryFiles(Counter))
                MarkCounts(Counter) = Reader.ReadInt16()
                ' The mark values are skipped; only their count is kept.
                For MarkIndex = 0 To MarkCounts(Counter) - 1
                    SkippedMark = Reader.ReadInt16()
                Next
                ' Only entries with a non-empty file name carry a 20-byte record: an Int32 offset
                ' and eight Int16 values.
                If EntryFiles(Counter).Length > 0 Then
                    EntryOffsets(Counter) = Reader.ReadInt32()
                    PartA = Reader.ReadInt16()
                    PartB = Reader.ReadInt16()
                    PartC = Reader.ReadInt16()
                    FirstValue = Reader.ReadInt16()
                    SecondValue = Reader.ReadInt16()
                    ThirdValue = Reader.ReadInt16()
                    PartD = Reader.ReadInt16()
                    FourthValue = Reader.ReadInt16()
                    FirstValues(Counter) = FirstValue
                    SecondValues(Counter) = SecondValue
                    ThirdValues(Counter) = ThirdValue
                    FourthValues(Counter) = FourthValue
                    ' Adds the four parts, for example 10 + 20 + 30 + 40 gives 100; a sum outside
                    ' the Short range raises an overflow that reaches ErrorHandler.
                    TotalValues(Counter) = PartA + PartB + PartC + PartD
                Else
                    EntryOffsets(Counter) = 0
                    FirstValues(Counter) = 0
                    SecondValues(Counter) = 0
                    ThirdValues(Counter) = 0
                    FourthValues(Counter) = 0
                    TotalValues(Counter) = 0
                End If
            Next
            ' The success path closes the reader and stream itself and exits before ExitFailed.
            Reader.Close()
            Reader = Nothing
            BlockStream.Close()
            BlockStream = Nothing
            Success = True
            Exit Sub
        End If
ExitFailed:
        ViewerUtilities.CloseStreamAndReader(BlockStream, Reader)
        Success = False
        Exit Sub
ErrorRecover:
        On Error Resume Next
        DocumentState.Reset()
        PageCacheTools.ClearCache()
        ViewerUtilities.CloseStreamAndReader(BlockStream, Reader)
        GoTo ExitFailed
ErrorHandler:
        ErrorLog.Record()
        Resume ErrorRecover
    End Sub

    ''' <summary>
    ''' A section starts with its heading in ASCII and an Int32 version. Found is set when the
    ''' heading matches; headerLength is the bytes read.
    ''' </summary>
    Friend Sub FindSection(ByVal reader As BinaryReader, ByVal heading As String, ByRef version As Integer, ByRef found As Boolean, ByRef headerLength As Integer)
        Dim text As String = Nothing
        BinaryCodec.ReadFixedTextAndInt32(reader, heading.Length, text, version)
        found = (text = heading)
        ' Worked from the heading, not from the bytes read, so the length is the same whether or
        ' not the heading matched; the 39-character table-of-contents heading gives 43.
        headerLength = heading.Length + 4
    End Sub

    Friend Sub ReportError(ByVal message As String)
        ' The status line is cleared before the error is shown.
        TimingState.MainWindow.ClearStatus()
        SearchHelpers.ShowError(message)
    End Sub
End Module
