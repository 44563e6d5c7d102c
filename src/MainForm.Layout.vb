' Lays out and drives a form built around a page panel, a notes text box, side panes and four
' media player slots. ArrangeLayout and Show/HidePlayerPanels position and reveal controls
' according to LayoutState.Mode and several display flags. Hit testing and SwitchRegion work
' against the region, path and point arrays held in ClipRegionHelpers. LoadPlayerSlots fills the
' per-slot arrays (files, rates, start and end times, paused state), which PausePlayer and
' PlaySegmentLoop then read. Keyboard and open-button handlers check IsAnyPlaying first, so input
' is suppressed while playback runs.
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Normalizes the section box text and each candidate the same way, then compares them without
    ''' regard to case. The search goes through the WordOrder indirection. wordIndex receives the
    ''' loop position i, not the WordOrder entry. If nothing matches, wordFound is False and
    ''' wordIndex is 0, the default of foundIndex.
    ''' </summary>
    Friend Sub FindMatchingWord(ByVal section As Integer, ByRef wordFound As Boolean, ByRef wordIndex As Integer)
        Dim found As Boolean
        Dim foundIndex As Integer
        Dim word As String = SectionTextBoxes(section).Text
        NormalizeText(1, word)
        found = False

        Dim candidate As String
        Dim position As Integer
        Dim i As Integer
        ' The range starts one past FirstWordIndex, so that entry itself is skipped; with
        ' FirstWordIndex 3 and LastWordIndex 7, i runs 4 to 7.
        For i = ClipRegionHelpers.FirstWordIndex + 1 To ClipRegionHelpers.LastWordIndex
            position = ClipRegionHelpers.WordOrder(i)
            candidate = RichTextDefaults.Languages(ClipRegionHelpers.CurrentLanguage).Words(position)
            NormalizeText(1, candidate)
            ' Only the first match counts, because Exit For stops the search there.
            If StrComp(word, candidate, CompareMethod.Text) = 0 Then
                found = True
                foundIndex = i
                Exit For
            End If
        Next i

        wordFound = found
        wordIndex = foundIndex
    End Sub

    Friend Sub ClearStatus()
        StatusText = ""
        RefreshStatus()
    End Sub

    Friend Sub ShowPlayerPanels()
        PagePanel.Visible = True

        ' Mode 2 only toggles the footer, and Mode 3 reveals the notes editor group; other modes
        ' show just the page panel.
        If LayoutState.Mode = 2 Then
            FooterPanel.Visible = DepthCounter.ShowFooter
        End If

        If LayoutState.Mode = 3 Then
            CanvasPanel2.Visible = True
            NotesTextBox.Visible = True
            ContentPanel2.Visible = True
            PageScrollBar.Visible = True
            ContentPanel4.Visible = ImageTileSet.HasTiles Or DepthCounter.ShowFooter
        End If

        ' The floating panes need FloatingEnabled plus at least one of status, docked or
        ' list-loaded.
        If DepthCounter.FloatingEnabled And (StatusFormat.ShowStatus Or DockState.Docked Or ListCache.IsLoaded) Then
            RightPane.Visible = True
            DetailPane.Visible = True
            TagBox.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The selection runs from the Start of the current word entry to the Start of the next entry,
    ''' or to the end of the text for the last entry. For example, Starts of 10 and 25 give
    ''' Select(10, 15).
    ''' </summary>
    Friend Sub SelectCurrentSentence()
        Dim selectionEnd As Integer
        Dim wordNumber As Integer
        Dim selectionStart As Integer

        'Select the whole sentence the current word belongs to
        With NotesTextBox
            wordNumber = CellValue.CurrentPageNumber
            selectionStart = ChartDefaults.Words(wordNumber).Start
            If wordNumber < SelectionBounds.WordCount Then
                selectionEnd = ChartDefaults.Words(wordNumber + 1).Start
            Else
                selectionEnd = .TextLength
            End If
            .SelectionLength = 0
            .Select(selectionStart, selectionEnd - selectionStart)
        End With
    End Sub

    Friend Sub EnsureCaptionTable()
        ' The table is built on first request only; once Captions is set, later calls do nothing.
        If TimingSettings.Captions IsNot Nothing Then Exit Sub
        BuildCaptionTable(True)
    End Sub

    ''' <summary>
    ''' Updates run in a fixed order: position, then status, then content.
    ''' </summary>
    Friend Sub ApplyChanges(ByVal positionChanged As Boolean, ByVal layoutChanged As Boolean, ByVal statusChanged As Boolean, ByVal contentChanged As Boolean)
        If positionChanged Then
            UpdateCaptionPosition()
        End If

        If statusChanged Then
            ClearStatus()
        End If

        If contentChanged Then
            ' Modes 1, 2 and 4 redraw the picture view and mode 3 recovers the text view. Any
            ' other mode redraws nothing, but NeedsRefresh is still cleared.
            Select Case ClipRegionHelpers.DisplayMode
                Case 1, 2, 4
                    CaptionView.ShowPicture()
                Case 3
                    TextView.Recover()
            End Select

            ClipRegionHelpers.NeedsRefresh = False
        End If
    End Sub

    Friend Sub ArrangeLayout(ByVal keepLocation As Boolean)
        Dim position As Point
        Dim area As Rectangle
        Dim textLeft As Integer
        Dim textWidth As Integer

        ' AndAlso binds tighter than OrElse, so this reads Mode 1, or Mode 2, or (Mode 3 with
        ' Miniature); the block below handles the remaining Mode 3 case.
        If LayoutState.Mode = 1 OrElse LayoutState.Mode = 2 OrElse LayoutState.Mode = 3 AndAlso ChartLayout.Miniature Then
            LayoutHelper.CenterInClient(ClientSize, PagePanel.Size, position)
            PagePanel.Location = position
            If keepLocation Then
                ClipboardState.SavedLocation = position
            End If
            UpdateMiniature()
        End If

        If LayoutState.Mode = 3 AndAlso Not ChartLayout.Miniature Then
            LayoutHelper.CenterInClient(ClientSize, PagePanel.Size, position)
            PagePanel.Location = position
            If keepLocation Then
                ClipboardState.SavedLocation = position
            End If

            Dim textTop As Integer
            Dim textHeight As Integer
            Dim scrollWidth As Integer

            With PagePanel
                ' The canvas is placed directly under the page panel at the same width and keeps
                ' its own height.
                area = New Rectangle(.Left, .Bottom, .Width, CanvasPanel2.Height)
            End With
            CanvasPanel2.Bounds = area

            With ContentPanel2
                ' Gives the control's border thickness plus PaddingSize. For example, width 20,
                ' client width 16 and PaddingSize 10 give 14.
                scrollWidth = .Width + (PaddingSize - .ClientRectangle.Width)
            End With

            textLeft = PagePanel.Left
            ' The notes box takes the page width less the scroll column and two 2-pixel gaps.
            textWidth = PagePanel.Width - (2 + scrollWidth + 2)
            textTop = CanvasPanel2.Bottom
            textHeight = Me.ClientRectangle.Height - textTop - BottomMargin
            ' Height is clamped to 80..300. Client height 600, textTop 450 and BottomMargin 20
            ' give 130, which is kept.
            If textHeight < 80 Then textHeight = 80
            If textHeight > 300 Then textHeight = 300
            NotesTextBox.Bounds = New Rectangle(textLeft, textTop, textWidth, textHeight)

            ' ContentPanel2 sits 2 pixels right of the notes box and 9 pixels below its top, so it
            ' depends on the notes bounds just set.
            textLeft = NotesTextBox.Right + 2
            textTop = NotesTextBox.Top + 9
            With ContentPanel2
                .Bounds = New Rectangle(textLeft, textTop, scrollWidth, .Height)
            End With

            With PageScrollBar
                ' The scroll bar is centred horizontally under ContentPanel2 and stretched down to
                ' 9 pixels above the bottom of the notes box.
                textLeft = ContentPanel2.Left + (ContentPanel2.Width - .Width) \ 2
                textTop = ContentPanel2.Bottom + 2
                textHeight = NotesTextBox.Bottom - textTop - 9
                .Bounds = New Rectangle(textLeft, textTop, .Width, textHeight)
            End With

            LayoutPanels()

            ' The event timer is started only while events are not yet loaded.
            If Not PathConstants.EventsLoaded Then
                StartEventTimer()
            End If
        End If

        ' Runs after PagePanel has been placed, so a docked floating pane lies exactly over it.
        If DepthCounter.FloatingEnabled AndAlso DockState.Docked Then
            RightPane.Bounds = PagePanel.Bounds
        End If
    End Sub

    Friend Sub HandleMouseMove(ByVal button As System.Windows.Forms.MouseButtons, ByVal x As Integer, ByVal y As Integer)
    End Sub

    Friend Sub HandleFocusLost(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' The busy flag is cleared on every focus loss. Focus is restored only when no tile
        ' drawing or closing is in progress.
        PlaybackState.Current.IsBusy = False
        If Not DrawTileImage.IsDrawing AndAlso Not ExitState.IsClosing Then
            FocusHelper.RestoreFocus()
        End If
    End Sub

    Friend Sub HidePlayerPanels()
        RightPane.Visible = False
        ' BottomPane is moved off-screen rather than hidden.
        BottomPane.Top = -10000
        OpenButton.Visible = False
        ResumeButton.Visible = False
        DetailPane.Visible = False
        TagBox.Visible = False
    End Sub

    ''' <summary>
    ''' The active region (kinds 42 to 45) is tested first if it belongs to owner. After that, owned
    ''' regions of kinds 11 and 42 to 45 are scanned. When nothing is hit, regionKind and regionTag
    ''' are left unchanged, so the caller's preset values stand.
    ''' </summary>
    Friend Sub HitTestRegion(ByVal owner As Integer, ByVal x As Integer, ByVal y As Integer, ByRef regionKind As Integer, ByRef regionTag As Integer)
        If ClipRegionHelpers.ActiveRegionKind <> 0 AndAlso ClipRegionHelpers.ActiveRegionOwner = owner Then
            Select Case ClipRegionHelpers.ActiveRegionKind
                Case 42, 43, 44, 45
                    If ClipRegionHelpers.ActiveRegionPath.IsVisible(CSng(x), CSng(y)) Then
                        regionKind = ClipRegionHelpers.ActiveRegionKind
                        regionTag = ClipRegionHelpers.ActiveRegionTag
                        Exit Sub
                    End If
            End Select
        End If

        Dim i As Integer
        ' The array is scanned from last to first, so of overlapping regions the one stored latest
        ' wins.
        For i = ClipRegionHelpers.RegionCount To 1 Step -1
            If ClipRegionHelpers.RegionOwners(i) = owner Then
                Select Case ClipRegionHelpers.RegionKinds(i)
                    Case 11, 42, 43, 44, 45
                        If ClipRegionHelpers.RegionPaths(i).IsVisible(CSng(x), CSng(y)) Then
                            regionKind = ClipRegionHelpers.RegionKinds(i)
                            regionTag = ClipRegionHelpers.RegionTags(i)
                            Exit Sub
                        End If
                End Select
            End If
        Next i
    End Sub

    Friend Sub SelectRegionAtPoint()
        Dim i As Integer
        ' Checks the six section rectangles against the stored click point; the first one that
        ' contains it is selected.
        For i = 1 To 6
            If ClipRegionHelpers.SectionBounds(i).Contains(ClickX, ClickY) Then
                SelectionTools.HideAll()
                SwitchRegion(i)
                Exit For
            End If
        Next i
    End Sub

    Friend Sub PausePlayer(ByVal index As Integer)
        Players(index).Ctlcontrols.pause()
        SlotPaused(index) = True
        Groups(index).ShowPaused()
        Groups(index).SetHighlight(True)
    End Sub

    Friend Sub HandleMouseUp(ByVal button As System.Windows.Forms.MouseButtons, ByVal x As Integer, ByVal y As Integer)
    End Sub

    Friend Sub SwitchRegion(ByVal region As Integer)
        Dim previous As Integer
        previous = ClipRegionHelpers.CurrentRegion
        ' oldOffset is read before CurrentRegion changes and newOffset after, and the shift loop
        ' below copies points between these two offsets.
        Dim oldOffset As Integer = TimingState.Clock.GetOffset()
        ClipRegionHelpers.CurrentRegion = region
        Dim i As Integer
        Dim newOffset As Integer = TimingState.Clock.GetOffset()

        ' CurrentRegion has already been assigned, so it stays updated even when these early exits
        ' skip the rest.
        If ClipRegionHelpers.CurrentRegion = previous Then Exit Sub
        If ClipRegionHelpers.SwapRegion = 1 Then Exit Sub

        RegionPainter.Restore(ClipRegionHelpers.ActiveIndex, ClipRegionHelpers.IndexValues(ClipRegionHelpers.ActiveIndex))
        RegionMarker.Apply(ClipRegionHelpers.IndexValues(ClipRegionHelpers.ActiveIndex))

        ' On entering the swap region, the live points are saved and replaced by the backup set.
        ' Leaving it does the reverse, so each set survives the round trip.
        If ClipRegionHelpers.CurrentRegion = ClipRegionHelpers.SwapRegion Then
            ' Step 5 touches only indices 1, 6, 11 and so on, up to PixelCount.
            For i = 1 To ClipRegionHelpers.PixelCount Step 5
                ClipRegionHelpers.SavedX(i) = ClipRegionHelpers.PointX(i)
                ClipRegionHelpers.SavedY(i) = ClipRegionHelpers.PointY(i)
                ClipRegionHelpers.PointX(i) = ClipRegionHelpers.BackupX(i)
                ClipRegionHelpers.PointY(i) = ClipRegionHelpers.BackupY(i)
            Next i
        End If

        If previous = ClipRegionHelpers.SwapRegion Then
            For i = 1 To ClipRegionHelpers.PixelCount Step 5
                ClipRegionHelpers.BackupX(i) = ClipRegionHelpers.PointX(i)
                ClipRegionHelpers.BackupY(i) = ClipRegionHelpers.PointY(i)
                ClipRegionHelpers.PointX(i) = ClipRegionHelpers.SavedX(i)
                ClipRegionHelpers.PointY(i) = ClipRegionHelpers.SavedY(i)
            Next i
        End If

        ' A previous value of -1 means there was no earlier region, so nothing is shifted. With
        ' oldOffset 0 and newOffset 2, PointX(3) takes PointX(1) and PointX(8) takes PointX(6).
        If previous <> -1 Then
            For i = 1 To ClipRegionHelpers.PixelCount Step 5
                ClipRegionHelpers.PointX(i + newOffset) = ClipRegionHelpers.PointX(i + oldOffset)
            Next i
        End If

        Rules.Apply(1, 9, 9)
    End Sub

    Friend Sub Control_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PageScrollBar.KeyDown, SearchTextBox.KeyDown, NameTextBox.KeyDown, EmailTextBox.KeyDown, PhoneTextBox.KeyDown, AddressTextBox.KeyDown, CityTextBox.KeyDown, InputTextBox.KeyDown, SearchTextBox2.KeyDown, CommentTextBox.KeyDown, ZipTextBox.KeyDown
        ' Setting Handled swallows keystrokes in all listed controls while any player is playing.
        If IsAnyPlaying() Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Friend Sub LoadPlayerSlots()
        Dim cachedPath As String
        Dim rate As Double
        Dim found As Boolean
        Dim source As Integer
        Dim slot As Integer

        For slot = 1 To 4
            source = ClipRegionHelpers.SlotSources(slot)
            ' A source of -1 marks an empty slot, and its arrays are left as they are.
            If source <> -1 Then
                If MediaLibrary.Items(source).FileName.Length = 0 Then
                    ' A slot with a missing file name or a cache miss is only marked not ready;
                    ' its other slot arrays keep their earlier values.
                    SlotReady(slot) = False
                Else
                    ImageRenderer2.CacheFileEntry(MediaLibrary.Items(source).FileName, found, cachedPath)
                    If Not found Then
                        SlotReady(slot) = False
                    ElseIf found Then
                        SlotReady(slot) = True
                        SlotFiles(slot) = cachedPath
                        TalkingBookTools.ConvertPercentToRate(MediaLibrary.Items(source).SpeedPercent, MediaLibrary.Items(source).SpeedBase, rate)
                        SlotRates(slot) = rate
                        SlotStarts(slot) = MediaLibrary.Items(source).StartTime
                        SlotEnds(slot) = MediaLibrary.Items(source).EndTime
                        ' A ready slot starts not loaded, not looping, not paused, at normal
                        ' speed, and with kind 1.
                        PlayerLoaded(slot) = False
                        SlotLooping(slot) = False
                        SlotPaused(slot) = False
                        SlotSpeed(slot) = 1.0
                        SlotKinds(slot) = 1
                    End If
                End If
            End If
        Next slot
    End Sub

    Friend Sub PlaySegmentLoop(ByVal slot As Integer, ByVal groupIndex As Integer, ByVal part As Integer)
        Dim currentTicks As Long
        Dim startTicks As Long
        Dim extraDelay As Integer
        Dim speed As Double
        Dim initialDelay As Integer = 100

        ' PlayingLoop doubles as a cancel flag. When something else clears it during DoEvents, the
        ' method returns at once without calling EndLoop.
        PlayingLoop = True
        LoopSlot = slot

        Do
            SeekTrack(slot, part)
            HighResTimer.QueryCounter(startTicks)
            Do
                Application.DoEvents()
                If Not PlayingLoop Then Exit Sub

                speed = SlotSpeed(slot)
                ' Speeds 0.5, 1.0 and 2.0 choose the extra wait. Any other speed keeps the
                ' previous extraDelay, which starts at 0.
                If speed = 0.5 Then extraDelay = HalfSpeedDelay
                If speed = 1.0 Then extraDelay = 100
                If speed = 2.0 Then extraDelay = 50

                HighResTimer.QueryCounter(currentTicks)
            Loop While currentTicks - startTicks < initialDelay + extraDelay

            initialDelay = 0
            StepPlayback()
        Loop While Groups(slot).RepeatFlags(groupIndex)

        EndLoop()
    End Sub

    Friend Sub SetPromptState(ByVal state As Integer)
        ' State 1 shows and focuses the cancel button and state 2 hides the prompt panel. Other
        ' values change nothing.
        If state = 1 Then
            CancelButton2.Text = TalkingBookLabels.CancelCaption
            CancelButton2.Enabled = True
            ShowCancelHint()
            CancelButton2.Select()
            ' Update repaints right away instead of waiting for the message loop.
            ContentPanel3.Update()
        End If

        If state = 2 Then
            ContentPanel3.Visible = False
            PagePanel.Update()
        End If
    End Sub

    Friend Sub CenterOnButton(ByVal target As System.Windows.Forms.Button)
    End Sub

    Friend Sub Control_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchTextBox.MouseLeave, NameTextBox.MouseLeave, EmailTextBox.MouseLeave, PhoneTextBox.MouseLeave, AddressTextBox.MouseLeave, ButtonNine.MouseLeave, CityTextBox.MouseLeave, InputTextBox.MouseLeave, SearchTextBox2.MouseLeave, CommentTextBox.MouseLeave, SubmitButton2.MouseLeave, ButtonOne.MouseLeave, ButtonTwo.MouseLeave, ButtonEight.MouseLeave, ButtonSeven.MouseLeave, ButtonSix.MouseLeave, ButtonFive.MouseLeave, ButtonFour.MouseLeave, ZipTextBox.MouseLeave, ButtonThree.MouseLeave, saveButton.MouseLeave, CancelButton2.MouseLeave, OpenButton.MouseLeave, helpButton.MouseLeave, resetButton.MouseLeave, BottomPane.MouseLeave, ResumeButton.MouseLeave, footerButton.MouseLeave, submitButton.MouseLeave
        ResetHover()
        HighlightControl(CType(sender, System.Windows.Forms.Control))
    End Sub

    Friend Sub OpenButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        ' Opening a book is ignored while any player is playing.
        If IsAnyPlaying() Then
            Exit Sub
        End If
        BookLoader.ShowOpenDialog()
    End Sub

    Friend Sub helpButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles helpButton.Click
        LibraryData.ShowTutorialDialog()
    End Sub

    Friend Sub MediaPlayer_PositionChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PositionChangeEvent) Handles MediaPlayer.PositionChange
    End Sub

    Friend Sub GetFocusControls(ByRef hover As System.Windows.Forms.Control, ByRef lastFocus As System.Windows.Forms.Control)
        ' Hands back the hover control and last-focused control through ByRef parameters.
        hover = HoverControl
        lastFocus = LastFocusControl
    End Sub

    Friend Sub ShowCaptionTable()
        EnsureCaptionTable()
    End Sub

End Class
