Imports System.IO

''' <summary>
''' Session file layout: a 56-byte header, two Int32 section offsets at bytes 56 to 63, the slot
''' section at byte 64, then the item section. Each reader must keep the same field order as its
''' writer.
''' </summary>
Friend Class SessionFile
    Friend BadFormatText As String
    Friend SessionTitle As String
    Friend SessionCaption As String
    Friend SaveErrorText As String
    Friend SessionLabel As String
    ''' <summary>
    ''' SaveSession and LoadSession set the stream position to it for the section offsets.
    ''' </summary>
    Friend Const HeaderLength As Integer = 56
    Friend SessionVersion As String
    ''' <summary>
    ''' The 56 header bytes plus two 4-byte offsets give 56 + 2 × 4 = 64. LoadSession rejects any
    ''' file whose first offset differs from this.
    ''' </summary>
    Friend Const FirstSectionOffset As Integer = 64
    Friend Const SectionCount As Integer = 2
    Friend SessionPath As String
    Friend ReadErrorText As String

    ''' <summary>
    ''' Fields are read in exactly the order WriteItems writes them, so any change must be made in
    ''' both methods.
    ''' </summary>
    Friend Sub ReadItems(ByVal reader As BinaryReader)
        Dim count As Integer = reader.ReadInt32()
        For i As Integer = 1 To count
            StringIO.ReadString(reader, ItemTexts.Titles(i))
            StringIO.ReadString(reader, SelectionBounds.Captions(i))
            StringIO.ReadString(reader, ClipRegionHelpers.ItemNotes(i))
            ItemDurations.Durations(i) = reader.ReadInt32()
            StringIO.ReadString(reader, TextStyles.StyleNames(i))
            FontSettings.FontSizes(i) = reader.ReadInt32()
            ItemColors.ColorValues(i) = reader.ReadInt32()
            ItemFlags.FlagValues(i) = reader.ReadInt32()
            ItemPositions.Positions(i) = reader.ReadInt32()
            StringIO.ReadString(reader, ExportOptions.ItemCodes(i))
            StringIO.ReadString(reader, CommentList.Comments(i))
            BinaryImageReader.ReadImage(reader, IndexTable.Images(i))
        Next
    End Sub

    ''' <summary>
    ''' Always writes 8 slots, indices 1 to 8. ReadSlots reads the same fields back in the same
    ''' order.
    ''' </summary>
    Friend Sub WriteSlots(ByVal writer As BinaryWriter)
        For i As Integer = 1 To ExportState.SlotCount
            ChartDataModule.WriteText(writer, FileExtensions.SlotFiles(i))
            ChartDataModule.WriteText(writer, EffectDefaults.EffectNames(i))
            writer.Write(SlotModes.Modes(i))
            ChartDataModule.WriteText(writer, PayloadTables.LabelList(i))
            writer.Write(BackupSettings.RecentIndices(i))
            writer.Write(SlotStates.States(i))
            writer.Write(VersionPaths2.ThresholdLevels(i))
            writer.Write(BitmapCache.SlotSizes(i))
            ChartDataModule.WriteText(writer, PlayerStrings.SlotTitles(i))
            ChartDataModule.WriteText(writer, ProjectInfo.ProjectList(i))
            BinaryImageWriter.WriteImage(writer, ImageTileSet.TileBitmaps(i))
            writer.Write(SignalSettings.WeightValues(i))
        Next
    End Sub

    Friend Sub ReadSlots(ByVal reader As BinaryReader)
        For i As Integer = 1 To ExportState.SlotCount
            StringIO.ReadString(reader, FileExtensions.SlotFiles(i))
            StringIO.ReadString(reader, EffectDefaults.EffectNames(i))
            SlotModes.Modes(i) = reader.ReadInt32()
            StringIO.ReadString(reader, PayloadTables.LabelList(i))
            BackupSettings.RecentIndices(i) = reader.ReadInt32()
            SlotStates.States(i) = reader.ReadInt32()
            VersionPaths2.ThresholdLevels(i) = reader.ReadInt32()
            BitmapCache.SlotSizes(i) = reader.ReadInt32()
            StringIO.ReadString(reader, PlayerStrings.SlotTitles(i))
            StringIO.ReadString(reader, ProjectInfo.ProjectList(i))
            BinaryImageReader.ReadImage(reader, ImageTileSet.TileBitmaps(i))
            SignalSettings.WeightValues(i) = reader.ReadInt32()
        Next
    End Sub

    ''' <summary>
    ''' The item count is written first so ReadItems knows how many records follow.
    ''' </summary>
    Friend Sub WriteItems(ByVal writer As BinaryWriter)
        Dim count As Integer
        ItemCounter.GetItemCount(count)
        writer.Write(count)
        For i As Integer = 1 To count
            ChartDataModule.WriteText(writer, ItemTexts.Titles(i))
            ChartDataModule.WriteText(writer, SelectionBounds.Captions(i))
            ChartDataModule.WriteText(writer, ClipRegionHelpers.ItemNotes(i))
            writer.Write(ItemDurations.Durations(i))
            ChartDataModule.WriteText(writer, TextStyles.StyleNames(i))
            writer.Write(FontSettings.FontSizes(i))
            writer.Write(ItemColors.ColorValues(i))
            writer.Write(ItemFlags.FlagValues(i))
            writer.Write(ItemPositions.Positions(i))
            ChartDataModule.WriteText(writer, ExportOptions.ItemCodes(i))
            ChartDataModule.WriteText(writer, CommentList.Comments(i))
            BinaryImageWriter.WriteImage(writer, IndexTable.Images(i))
        Next
    End Sub

    Friend Sub New()
    End Sub

    Friend Sub Dispose()
    End Sub

    ''' <summary>
    ''' Builds the file in a temp file and replaces the stored session only after writing has
    ''' finished. A failed write leaves the previous file in place. Sets success to False if the
    ''' user cancels the retry prompt.
    ''' </summary>
    Friend Sub SaveSession(ByRef success As Boolean)
        Dim markerPath As String
        Dim offsets(SectionCount) As Integer
        Dim message As String
        Dim sessionFilePath As String
        Dim style As MsgBoxStyle
        Dim answer As Integer
        Dim stream As FileStream
        Dim tempPath As String
        Dim writer As BinaryWriter
        Dim i As Integer
Retry:
        ' Set again on every retry, because the handler's Resume clears the active error.
        On Error GoTo ErrorHandler
        tempPath = Path.GetTempFileName()
        ' GetTempFileName has already created the empty file, so FileMode.Open succeeds.
        stream = New FileStream(tempPath, FileMode.Open, FileAccess.Write, FileShare.None)
        writer = New BinaryWriter(stream)
        HeaderWriter.WriteHeader(writer, "BrireLor/Teacher Player/Last session data 2b/2020.0/")
        ' Zero placeholders reserve the offset table, because the real offsets are known only
        ' after each section is written.
        stream.Position = HeaderLength
        For i = 1 To SectionCount
            writer.Write(offsets(i))
        Next
        offsets(1) = CInt(stream.Position)
        WriteSlots(writer)
        offsets(2) = CInt(stream.Position)
        WriteItems(writer)
        ' Seek back and overwrite the placeholders with the real offsets.
        stream.Position = HeaderLength
        For i = 1 To SectionCount
            writer.Write(offsets(i))
        Next
        writer.Close()
        stream.Close()
        sessionFilePath = PaintHelpers.GetAppDataPath(ShapeFileFormat.SessionDataFile2)
        If File.Exists(sessionFilePath) Then
            ' Clear ReadOnly first, because File.Delete throws on a read-only file.
            File.SetAttributes(sessionFilePath, FileAttributes.Normal)
            File.Delete(sessionFilePath)
        End If
        File.Move(tempPath, sessionFilePath)
        File.SetAttributes(sessionFilePath, FileAttributes.ReadOnly)
        ' A failure while writing the marker is ignored and does not fail the save.
        On Error Resume Next
        markerPath = PaintHelpers.GetAppDataPath(PlayerGlobals.SessionMarkerFile)
        ' The marker lets LoadSession tell a first run apart from a session file that has gone
        ' missing.
        If Not File.Exists(markerPath) Then
            stream = New FileStream(markerPath, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            stream.WriteByte(0)
            stream.Close()
        End If
        On Error GoTo ErrorHandler
        success = True
        Exit Sub
Cancelled:
        success = False
        Exit Sub
ShowError:
        On Error Resume Next
        MenuModule.CloseStreams(stream, writer)
        message = TextMeasurer.FormatMessage(SaveErrorText, SessionCaption, True)
        style = MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation
        ' Retry restarts the whole save with a new temp file.
        answer = MsgBox(message, style)
        If answer = MsgBoxResult.Retry Then
            GoTo Retry
        End If
        If answer = MsgBoxResult.Cancel Then
            GoTo Cancelled
        End If
ErrorHandler:
        ErrorLog.Record()
        Resume ShowError
    End Sub

    ''' <summary>
    ''' Sets success to False with no message when no session exists. Shows a message when the file
    ''' is malformed or cannot be read.
    ''' </summary>
    Friend Sub LoadSession(ByRef success As Boolean)
        Dim header As String
        Dim markerPath As String
        Dim offsets(SectionCount) As Integer
        Dim message As String
        Dim sessionFilePath As String
        Dim style As MsgBoxStyle
        Dim stream As FileStream
        Dim reader As BinaryReader
        Dim i As Integer
        On Error GoTo ErrorHandler
        sessionFilePath = PaintHelpers.GetAppDataPath(ShapeFileFormat.SessionDataFile2)
        markerPath = PaintHelpers.GetAppDataPath(PlayerGlobals.SessionMarkerFile)
        If Not File.Exists(sessionFilePath) Then
            ' If neither file exists, this is a first run and there is nothing to restore. If the
            ' session is gone but the marker exists, the load fails without a message.
            If Not File.Exists(markerPath) Then
                GoTo FirstRun
            End If
            GoTo Failed
        End If
        stream = New FileStream(sessionFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
        reader = New BinaryReader(stream)
        BinaryText.ReadFixedString(reader, HeaderLength, header)
        ' Must match the header string written in SaveSession exactly.
        If header <> "BrireLor/Teacher Player/Last session data 2b/2020.0/" Then
            GoTo BadFormat
        End If
        stream.Position = HeaderLength
        For i = 1 To SectionCount
            offsets(i) = reader.ReadInt32()
        Next
        If offsets(1) <> FirstSectionOffset Then
            GoTo BadFormat
        End If
        ' Offsets must strictly increase. For example, 64 followed by 64 would mean an empty slot
        ' section.
        For i = 1 To 1
            If offsets(i) >= offsets(i + 1) Then
                GoTo BadFormat
            End If
        Next
        ' The item section must start inside the file, so a truncated file is rejected before any
        ' reading.
        If offsets(2) >= stream.Length Then
            GoTo BadFormat
        End If
        stream.Position = offsets(1)
        ReadSlots(reader)
        stream.Position = offsets(2)
        ' A read past the end of the file raises an error that goes to ErrorHandler.
        ReadItems(reader)
        reader.Close()
        stream.Close()
        success = True
        Exit Sub
FirstRun:
        success = False
        Exit Sub
Failed:
        success = False
        Exit Sub
BadFormat:
        ConfigurationHelper.CloseStreams(stream, reader)
        message = LoadMessages.FormatLoadError(BadFormatText, sessionFilePath, SessionLabel, SessionCaption, False)
        style = MsgBoxStyle.Exclamation
        MsgBox(message, style)
        GoTo Failed
ShowError:
        On Error Resume Next
        ConfigurationHelper.CloseStreams(stream, reader)
        message = LoadMessages.FormatLoadError(ReadErrorText, sessionFilePath, SessionLabel, SessionCaption, True)
        style = MsgBoxStyle.Exclamation
        MsgBox(message, style)
        GoTo Failed
ErrorHandler:
        ErrorLog.Record()
        Resume ShowError
    End Sub
End Class
