' Helper routines for loading versioned brush-style records from a binary stream and exporting an
' audio block to a temporary WAV file, with optional encoding by an external OGG or Speex encoder
' process; it also drives a few editor UI transitions. LoadBrushStyles reads either a
' count-prefixed run of records or one record at a given index, picking each field's presence and
' order from the file version. ExportAudio reports its outcome only through its ByRef success and
' outputPath arguments, and routes every failure through labelled cleanup that deletes its
' temporary files. Several routines also increment shared counters such as FrameCount and Depth.
Imports System.IO

Friend Module AudioUtilities

    ''' <summary>
    ''' Guarantees the caption holds at least six characters; for example, a three-character caption
    ''' "abc" is replaced by BaseText followed by the ASCII unit-separator character ChrW(31).
    ''' </summary>
    Friend Sub EnsureCaption()

        Counter.FrameCount += 1


        ' Both values are forced away from Nothing first, so the length test and the concatenation
        ' below never work on a null reference.
        If SplineKnotsX.Caption Is Nothing Then SplineKnotsX.Caption = ""
        If TextDefaults.BaseText Is Nothing Then TextDefaults.BaseText = ""

        If Len(SplineKnotsX.Caption) < 6 Then SplineKnotsX.Caption = TextDefaults.BaseText & ChrW(31)

    End Sub


    ''' <summary>
    '''Load brush styles
    ''' </summary>
    ''' <param name="reader">reader containing the style data</param>
    Friend Sub LoadBrushStyles(ByVal reader As System.IO.BinaryReader, ByVal fileVersion As Integer, _
                               ByVal styleIndex As Integer)

        'Range of styles
        Dim firstStyle, lastStyle As Integer


        ' A styleIndex of -1 means the stream begins with an Int16 record count; any other value
        ' means exactly one record is present and no count is read.
        If styleIndex = -1 Then
            StyleTable.Count = reader.ReadInt16
            'Sanity check
            If StyleTable.Count < 0 OrElse StyleTable.Count > 1000 Then Err.Raise(4008)
            ' Counts outside 0 to 1000 are rejected before any storage is allocated; a count of 0
            ' makes the loop below run zero times.
            ColumnStore.AllocateEntries(StyleTable.Count)
        End If

        'Load all?
        If styleIndex = -1 Then
            firstStyle = 1 : lastStyle = StyleTable.Count
        End If

        'Otherwise, load specified one
        If styleIndex <> -1 Then
            firstStyle = styleIndex : lastStyle = styleIndex
        End If

        ' Indexes are 1-based here, so a full load of N styles fills Columns(1) through
        ' Columns(N).
        For index As Integer = firstStyle To lastStyle

            Dim style As TextRenderModule.BrushStyle

            style.X = reader.ReadInt16 'delta
            style.Y = reader.ReadInt16 'type
            style.Width = reader.ReadInt16 'count
            style.Height = reader.ReadInt16 'flags

            ' Each field is either read or defaulted depending on the version, so the record
            ' length varies. A version 12 record, for example, holds four Int16 values, three flag
            ' bytes and an Int16 mode, a ShowAxes byte, GridColor, DrawColor, LabelSpacing,
            ' Multiplier, Started, one string, ClassName, Option1 and Option2.
            If fileVersion <= 9 Then
                style.Bold = False
                style.MultiLine = False
                style.Wrap = False
                style.Mode = 0
            End If

            If fileVersion >= 10 Then
                style.Bold = (reader.ReadByte <> 0)
                style.MultiLine = (reader.ReadByte <> 0)
                style.Wrap = (reader.ReadByte <> 0)
                'padding
                style.Mode = reader.ReadInt16
            End If

            ' Versions up to 7 have no ShowAxes byte, and those files always show axes.
            If fileVersion <= 7 Then style.ShowAxes = True
            If fileVersion >= 8 Then style.ShowAxes = (reader.ReadByte <> 0)

            If fileVersion <= 13 Then style.AxisColor = DefaultColors.Fill
            If fileVersion >= 14 Then ColorIO.ReadColor(reader, style.AxisColor)

            ' Before version 14, GridColor and DrawColor come back to back ahead of LabelSpacing. From
            ' version 14, AxisColor and GridColor come first and DrawColor follows Started.
            If fileVersion <= 13 Then
                ColorIO.ReadColor(reader, style.GridColor)
                ColorIO.ReadColor(reader, style.DrawColor)
            End If

            If fileVersion >= 14 Then ColorIO.ReadColor(reader, style.GridColor)

            style.LabelSpacing = reader.ReadByte
            style.Multiplier = reader.ReadInt16
            style.Started = reader.ReadInt16

            If fileVersion >= 14 Then ColorIO.ReadColor(reader, style.DrawColor)

            ' Before version 15 there is one string. A non-empty string sets Status 9, an empty one
            ' sets Status 0, and the text fills Text and Arguments.
            If fileVersion <= 14 Then
                Dim text As String
                StringIO.ReadString(reader, text)
                style.Status = If(text.Length = 0, 0, 9)
                style.Name = ""
                style.Caption = ""
                style.Text = text
                style.Arguments = text
            End If

            If fileVersion >= 15 Then
                style.Status = reader.ReadByte
                StringIO.ReadString(reader, style.Name)
                StringIO.ReadString(reader, style.Caption)
                StringIO.ReadString(reader, style.Text)
                StringIO.ReadString(reader, style.Arguments)
            End If

            ' ClassName and the two option values are present in every version and always close
            ' the record.
            StringIO.ReadString(reader, style.ClassName)

            style.Option1 = reader.ReadInt16
            style.Option2 = reader.ReadInt16

            ' The structure is assigned as a whole only after every field is set, so a read that
            ' fails partway leaves this slot unchanged.
            TableDefaults.Columns(index) = style

        Next

    End Sub

    ''' <summary>
    '''Write a WAV block to a temporary file and optionally encode it
    '''codec 0=NONE  1=OGG  2=SPEEX
    ''' </summary>
    ''' <param name="decode">True = decode the block, False = copy WAV data directly</param>
    ''' <param name="position">position of WAV block</param>
    ''' <param name="length">length of WAV block</param>
    ''' <param name="codec">0 = NONE    1 = OGG    2 = SPEEX</param>
    Friend Sub ExportAudio(ByVal sourceStream As FileStream, ByVal reader As BinaryReader, _
                           ByVal decode As Boolean, ByVal useFirstDecoder As Boolean, _
                           ByVal position As Long, ByVal length As Integer, _
                           ByVal decodePosition As Long, ByVal decodeLength As Integer, _
                           ByVal sampleRate As Integer, ByVal channels As Integer, _
                           ByVal bitDepth As Integer, ByVal quality As Short, _
                           ByVal codec As Byte, ByRef success As Boolean, _
                           ByRef outputPath As String)


        DepthCounter.Depth += 1


        Dim tempFolder, encodedPath As String
        Dim encoder As Process
        Dim oggEncoderPath, speexEncoderPath, wavPath As String
        Dim exitCode As Integer
        Dim encodedStream As FileStream
        Dim wavStream As FileStream
        Dim buffer() As Byte
        Dim writer As BinaryWriter
        Dim copied As Integer
        Dim chunkSize As Integer

        On Error GoTo Err0

        'Create temp WAV file
        tempFolder = IO.Path.GetTempPath

        'Create WAV with temporary name
        Select Case codec
            ' Codec 0 needs only a WAV name, while the encoded codecs get a WAV and output name
            ' pair; encodedPath stays Nothing for codec 0.
            Case 0 : TempFileNames.GetUnique(tempFolder, "tmp", ".wav", wavPath)
            Case 1 : TempFilePairs.GetUnique(tempFolder, "tmp", ".ogg", ".wav", wavPath, encodedPath)
            Case 2 : TempFilePairs.GetUnique(tempFolder, "tmp", ".spx", ".wav", wavPath, encodedPath)
        End Select

        If encodedPath IsNot Nothing Then
            ' Creating the output file empty with CreateNew claims the name, and it raises an
            ' error if the file already exists.
            encodedStream = New FileStream(encodedPath, FileMode.CreateNew)
            encodedStream.Close()
        End If

        'Create WAV file
        wavStream = New FileStream(wavPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)

        'Copy WAV data directly?
        If decode = False Then
            ' In copy mode the raw bytes at position are written unchanged, in chunks of at most
            ' 8192 bytes.
            writer = New BinaryWriter(wavStream)

            sourceStream.Position = position
            copied = 0
            chunkSize = 8192

            Do
                'Remaining data?
                If copied + chunkSize > length Then
                    ' The last chunk is trimmed to what remains; for a length of 20000 the chunks
                    ' are 8192, 8192 and 3616. A length of 0 gives one empty read and write, then
                    ' the loop ends.
                    chunkSize = length - copied
                End If
                'Read & Write
                buffer = reader.ReadBytes(chunkSize)
                ' A short read means the source ended before length bytes, so the error path takes
                ' over and deletes the temporary files.
                If buffer.Length <> chunkSize Then Err.Raise(3003)
                writer.Write(buffer)
                copied += chunkSize
            Loop Until copied >= length

            writer = Nothing
        End If

        'Decode
        If decode = True Then
            ' Only the primary decoder receives decodeLength; both decoders write directly into
            ' the open WAV stream.
            If useFirstDecoder = True Then PrimaryDecoder.Decode(sourceStream, decodePosition, decodeLength, sampleRate, channels, bitDepth, quality, wavStream)
            If useFirstDecoder = False Then SecondaryDecoder.Decode(sourceStream, decodePosition, sampleRate, channels, bitDepth, quality, wavStream)
        End If

        'Close
        wavStream.Close()
        wavStream = Nothing

        'Encode WAV to correct format
        Select Case codec

            Case 0 '***** no encoding *****

                'End
                GoTo Done

            Case 1 '***** OGG encoding *****

                ' The encoder file is opened once with FileShare.Read and kept in a module-level
                ' field, so other processes can read it but not replace it while this program
                ' holds it.
                oggEncoderPath = AppPaths.Combine(0, TalkingBookTools.OggEncoderFileName())

                'Open
                If OggEncoderLock.Stream Is Nothing Then
                    OggEncoderLock.Stream = New FileStream(oggEncoderPath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    ' The CRC check runs only when the file length matches a fixed value; its
                    ' result is read from ChartLayout.IsAnimated, which otherwise keeps its
                    ' earlier value.
                    If OggEncoderLock.Stream.Length - 11223 = 63017 Then
                        ChecksumHolder.Instance = New CalculateCRC
                        ChecksumHolder.Instance.Verify(OggEncoderLock.Stream, OggEncoderCheck.ExpectedCrc, ChartLayout.IsAnimated)
                        ChecksumHolder.Instance.Dispose()
                        ChecksumHolder.Instance = Nothing
                    End If
                End If
                If ChartLayout.IsAnimated = False Then GoTo Failed

                'Spawn process
                encoder = New Process
                encoder.StartInfo.FileName = oggEncoderPath
                ' Only the quoted WAV path is passed to the OGG encoder, while the result is taken
                ' from encodedPath.
                encoder.StartInfo.Arguments = """" & wavPath & """"
                encoder.StartInfo.UseShellExecute = False
                encoder.StartInfo.CreateNoWindow = True

                encoder.Start()
                ' Waiting for the process to exit makes the call synchronous, so ExitCode is valid
                ' on the next line.
                encoder.WaitForExit()
                exitCode = encoder.ExitCode

                'Close
                encoder.Close()
                encoder.Dispose()
                encoder = Nothing

                'Remove temp WAV
                IO.File.Delete(wavPath)

                'Was successful?
                If exitCode = 0 Then GoTo Encoded
                GoTo Failed

            Case 2 '***** SPEEX encoding *****
                speexEncoderPath = AppPaths.Combine(0, PenFactory.SpeexEncoderFileName())

                'Open
                If SpeexEncoderLock.Stream Is Nothing Then
                    SpeexEncoderLock.Stream = New FileStream(speexEncoderPath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    If SpeexEncoderLock.Stream.Length - 33445 = 101723 Then
                        ChecksumHolder.Instance = New CalculateCRC
                        ChecksumHolder.Instance.Verify(SpeexEncoderLock.Stream, SpeexEncoderCheck.ExpectedCrc, SpeexEncoderCheck.IsValid)
                        ChecksumHolder.Instance.Dispose()
                        ChecksumHolder.Instance = Nothing
                    End If
                End If
                If SpeexEncoderCheck.IsValid = False Then GoTo Failed

                'Spawn
                encoder = New Process
                encoder.StartInfo.FileName = speexEncoderPath
                ' The Speex encoder receives both paths, each quoted so that paths containing
                ' spaces survive.
                encoder.StartInfo.Arguments = """" & wavPath & """ """ & encodedPath & """"
                encoder.StartInfo.UseShellExecute = False
                encoder.StartInfo.CreateNoWindow = True

                encoder.Start()
                encoder.WaitForExit()
                exitCode = encoder.ExitCode

                'Close & Dispose
                encoder.Close()
                encoder.Dispose()
                encoder = Nothing

                'Remove WAV
                IO.File.Delete(wavPath)

                If exitCode = 0 Then GoTo Encoded
                GoTo Failed

            Case Else
                GoTo Done
        End Select


' Codec 0 and any codec other than 1 or 2 arrive here and return the unencoded WAV path.
Done:
        success = True : outputPath = wavPath
        Exit Sub

Encoded:
        'Return the encoded file
        success = True : outputPath = encodedPath
        Exit Sub

Finish:
        'Failed to convert
        success = False : outputPath = ""
        Exit Sub

' Failed deletes both temporary files, then falls into Finish so the caller receives success False
' and an empty path.
Failed:
        FileTools.SafeDelete(wavPath) : FileTools.SafeDelete(encodedPath)
        GoTo Finish

Err1:
        ' Errors raised during cleanup are ignored so that every cleanup step runs before the
        ' failure is reported.
        On Error Resume Next
        'Cleanup
        TextDrawing.CloseStream(encodedStream)
        MenuModule.CloseStreams(wavStream, writer)
        ExportStatus.Reset()
        PageCacheTools.ClearCache()
        FileTools.SafeDelete(wavPath)
        FileTools.SafeDelete(encodedPath)
        GoTo Finish

Err0:
        ErrorLog.Record()
        ' Resume leaves the active error handler and clears the error state, so the cleanup code
        ' runs as ordinary code.
        Resume Err1

    End Sub

    Friend Sub ExpandItems()

        DepthCounter.Depth += 1

        Dim target As Integer

        ' The item list is refreshed only when drawing is not suspended and auto-collapse is
        ' enabled.
        If Not DrawTileImage.IsSuspended Then If ViewSettings.AutoCollapse Then ItemList.Refresh(2)

        ProjectInfo.ToolBarHost.ContentTree.ExpandAll()

        'Scroll to the preview
        With ProjectInfo.ToolBarHost

            ' AutoScrollPosition reads back as negative offsets but is set with positive ones;
            ' scrolled down 100 with Preview.Top at 50, this sets 50 - (-100) = 150, which brings
            ' the preview to the top.
            .ToolPanel.AutoScrollPosition = New Point(0, .Preview.Top - .ToolPanel.AutoScrollPosition.Y)

        End With

        ' While drawing is suspended, this navigates to an adjacent page instead of flagging a
        ' redraw.
        If DrawTileImage.IsSuspended Then
            ScreenUtilities.FindAdjacentTarget(27, target)
            ConfigurationHelper.GoToPage(target, True)
        End If

        '---
        If Not DrawTileImage.IsSuspended Then ViewState.NeedsRedraw = True

    End Sub

    Friend Sub EnterLayoutMode(ByVal selectTree As Boolean, ByVal showSelected As Boolean)

        ' The clock is paused and tree updates are batched before the editor state changes below.
        TimingState.Clock.SetPaused(True)
        ProjectInfo.ToolBarHost.ContentTree.BeginUpdate()

        WindowState2.Editor.ApplyChanges(False, 0, False, False)
        Dim selectedIndex As Integer
        ' The selected index is captured before display flags and command state change, and is
        ' then passed to Rules.Apply after the second ApplyChanges.
        SelectionHelpers.GetSelectedIndex(selectedIndex)
        WindowLayoutHelper.SetDisplayFlags(False, True, False, False)

        'Redraw
        CommandStates.SetState(11, 4)
        WindowState2.Editor.ApplyChanges(False, 0, True, True)

        Rules.Apply(1, selectedIndex, 2)
        If selectTree Then ProjectInfo.ToolBarHost.ContentTree.Select()
        If showSelected Then MeterView.ShowSelection(1)

        If OptionsPanel.Instance IsNot Nothing Then OptionsPanel.Instance.CollapseCheck.Checked = True
        ' The tree gets focus at the end whatever selectTree says, after the optional selection
        ' display.
        ProjectInfo.ToolBarHost.ContentTree.Select()

    End Sub

End Module
