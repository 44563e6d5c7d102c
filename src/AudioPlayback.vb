Imports System.IO

Friend Module AudioPlayback
    Friend Sub ResetFlags()
        PlaybackState.IsLoaded = False
        MixerState.IsOpen = False
        WaveFormat.IsValid = False
        RecordingState.IsRecording = False
        MarkerState.HasMarkers = False
        FormatSettings.IsDirty = False
        SelectionState.HasSelection = False
        ZoomState.IsZoomed = False
        LayoutSizes.IsCustom = False
        ExportOptions.IsExporting = False
        ImageFormatSettings.IsMultiPage = False
        ButtonDefaults.IsPressed = False
    End Sub

    Friend Sub ReadWaveChunk(ByVal waveFile As FileStream, ByVal kind As Integer, ByVal index As Integer, ByRef buffer As MemoryStream, ByRef reader As BinaryReader)

        Dim isKind1 As Boolean, isKind2 As Boolean
        Dim isKind3 As Boolean, isKind9 As Boolean
        Dim decodeMode As Integer
        Dim headerSize As Long, startPosition As Long
        Dim blockSize As Integer, frameSize As Integer

        isKind1 = (kind = 1)
        isKind2 = (kind = 2)
        isKind3 = (kind = 3)
        isKind9 = (kind = 9)

        If isKind1 Then
            headerSize = 251
            blockSize = 128
            frameSize = 112
        End If
        If isKind2 Then
            headerSize = 491
            blockSize = 128
            frameSize = FormatDefaults.FrameSize
        End If
        If isKind3 Then
            headerSize = 491
            blockSize = 128
            frameSize = FormatDefaults.FrameSize
        End If
        If isKind9 Then
            headerSize = SectionTable.HeaderSizes(index)
            blockSize = 128
            frameSize = CustomFormats.FrameSizes(index)
        End If

        If isKind1 Then
            decodeMode = 0
            startPosition = 0
        End If
        If isKind2 Then
            decodeMode = 0
            startPosition = 0
        End If
        If isKind3 Then
            decodeMode = 1
            startPosition = ChunkTable.DataOffsets(index) - 619
        End If
        If isKind9 Then
            decodeMode = 1
            startPosition = 0
        End If

        ResourceFile.ReadBlock(waveFile, headerSize, blockSize, frameSize, buffer)
        ThreadHelper.SelectKey(decodeMode)
        StreamDecoder.Attach(buffer)

        reader = New BinaryReader(CryptoState.CipherStream)
        buffer.Position = startPosition

        If isKind1 Then
            ImageHelper.ReadHeader(reader)
        End If
        If isKind2 Then
            ImageHelper.ReadHeader(reader)
        End If
        If isKind3 Then
            ImageHelper.ReadHeader(reader)
        End If
        If isKind9 Then
            ImageHelper.ReadHeader(reader)
        End If

        AppWindowActions.ResetCryptoState()
        PageCacheTools.ReleaseCryptoProvider()

        reader = Nothing
        buffer.Close()
        buffer = Nothing
    End Sub

    Friend Sub FindSortedRange(ByVal names() As String, ByVal name As String, ByVal codes() As Integer, ByVal code As Integer, ByVal tags() As String, ByVal tag As String, ByRef found As Boolean, ByRef position As Integer)

        Dim result As Integer
        Dim low As Integer
        Dim high As Integer
        Dim middle As Integer
        Dim last As Integer

        Dim upper As Integer

        '조건에 만족하는 첫번째 인덱스를 얻는다.
        '1.이름이 같고
        '2.code가 같고,
        '3.tag가 같은것
        '이중 주의 할 점은 같은 것이 여러개일경우 조건을 만족하는 첫번째 index를 구해야 한다.

        upper = UBound(names)

        '배열의 인덱스가 0이 아니면, 일반적인 경우이군요. 찾아야죠. 일단 전체 구간을 검토 대상으로 합니다.
        If upper <> 0 Then
            low = 0
            high = upper + 1

            Do While True

                If high - low <= 1 Then
                    GoTo NameNotFound
                End If

                '전체 구간의 가운데 index를 비교 대상으로 선정
                middle = (low + high) \ 2
                '비교 대상인 가운데 index와 찾고자 하는 문자열을 비교
                result = StrComp(names(middle), name, CompareMethod.Text)
                If result = -1 Then
                    low = middle
                ElseIf result = 1 Then
                    high = middle
                Else
                    Exit Do
                End If
            Loop

            If result = 0 Then

                Dim first As Integer
                Dim i As Integer

                '이름이 같은 구간의 첫번째 index를 찾자.
                first = middle
                For i = middle - 1 To 1 Step -1
                    If StrComp(names(i), name, CompareMethod.Text) <> 0 Then
                        Exit For
                    End If
                    first = i
                Next i

                '이름이 같은 구간의 마지막 index를 찾자.
                last = middle
                For i = middle + 1 To upper
                    If StrComp(names(i), name, CompareMethod.Text) <> 0 Then
                        Exit For
                    End If
                    last = i
                Next i

                'code가 같고, tag가 같은 조건을 만족하는 첫번째 index를 찾자.
                For i = first To last
                    If codes(i) = code And StrComp(tags(i), tag, CompareMethod.Text) = 0 Then
                        middle = i
                        GoTo MatchFound
                    End If
                Next i

                GoTo NoMatch
            End If
        Else
            ' names 배열의 크기가 0, 즉, 배열에 원소가 하나도 없다.
            found = False
            position = 0

            Exit Sub
        End If

NameNotFound:
        found = False
        position = low

        Exit Sub

NoMatch:
        found = False
        position = last

        Exit Sub

MatchFound:
        found = True
        position = middle
    End Sub

    Friend Sub OpenLevelControl()

        Dim opened As Boolean

        MixerSetup.Prepare(True, False, True)

        If DrawTileImage.UseScreenControl Then
            MediaPlayerNative.Mixer.OpenControl(ScreenHelper.LevelControl, opened)
        End If
        If Not DrawTileImage.UseScreenControl Then
            MediaPlayerNative.Mixer.OpenControl(VolumeControls.Main, opened)
        End If
        If opened Then
            If DrawTileImage.UseScreenControl Then
                ScreenHelper.LevelControl.SetLevel(1, 1)
            End If
            If Not DrawTileImage.UseScreenControl Then
                VolumeControls.Main.SetLevel(1, 1)
            End If
        End If
    End Sub

    Friend Sub QueryDeviceCount(ByRef count As Integer)

        count = WinMM.waveOutGetNumDevs()
    End Sub

    Friend Sub ResizeColors(ByRef colors() As Color, ByVal upperBound As Integer)
        ReDim Preserve colors(upperBound)
    End Sub

    Friend Sub ResizePoints(ByRef points() As Point, ByVal upperBound As Integer)
        ReDim Preserve points(upperBound)
    End Sub

    Friend Sub RefreshStatus()
        ScoreUpdater.SetFlagForCode(StatusCodes.Current)
        StatusLine.Update(2, TitleInfo.Caption, PositionInfo.Text, LengthInfo.Text, ClosingCounter.Summary, RateInfo.Text)
        If AutoPlay.IsEnabled Then
            PlayerCommands.Send(WMPLib.WMPPlayState.wmppsPlaying)
            MenuState.SetChecked(MenuCommands.Play, True)
        End If
    End Sub

    ''' <summary>
    ''' Plays the main window's media from where it stands and checks the play command.
    ''' </summary>
    Friend Sub Play()
        PlayerCommands.Send(WMPLib.WMPPlayState.wmppsPlaying)
        MenuState.SetChecked(MenuCommands.Play, True)
    End Sub

    ''' <summary>
    ''' Plays the main window's media again from its start.
    ''' </summary>
    Friend Sub Restart()
        PlayerCommands.Send(WMPLib.WMPPlayState.wmppsStopped)
        Play()
    End Sub

    Friend Sub CountSelection()
        Dim count As Integer
        Dim mode As Integer = ClipRegionHelpers.SelectMode
        Dim i As Integer, otherCount As Integer

        If mode = 1 OrElse mode = 2 Then
            For i = 1 To ClipRegionHelpers.ShapeCount
                If ClipRegionHelpers.IsSelected(i) Then
                    If ClipRegionHelpers.ShapeKind(i) = 1 Then
                        count = count + 1
                    Else
                        otherCount = otherCount + 1
                    End If
                End If
            Next i
        End If

        If mode = 3 Then
            For i = 1 To ClipRegionHelpers.LineCount
                If ClipRegionHelpers.LineState(i) = 2 Then
                    count = count + 1
                End If
            Next i
        End If

        If mode = 4 Then
            For i = 1 To ClipRegionHelpers.ShapeCount
                If ClipRegionHelpers.IsSelected(i) AndAlso ClipRegionHelpers.ShapeKind(i) = 1 Then
                    count = count + 1
                End If
            Next i
        End If

        ClipRegionHelpers.SelectedCount = count
        ClipRegionHelpers.OtherCount = otherCount
    End Sub
End Module
