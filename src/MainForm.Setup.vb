Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend Sub AddButtonSlot(ByRef slot As ActionControl, ByVal slotName As String, ByRef sourceButton As System.Windows.Forms.Button, ByVal parentIndex As Integer, ByVal copyLayout As Boolean)

        slot = New ActionControl
        With slot
            .Name = slotName
            .Visible = False

            If parentIndex = 1 Then
                .Parent = Me
            End If
            If parentIndex = 2 Then
                .Parent = viewport
            End If
            If parentIndex = 3 Then
                .Parent = FooterPanel
            End If
            If parentIndex = 4 Then
                .Parent = SidePanel
            End If
            If parentIndex = 5 Then
                .Parent = ContentPanel3
            End If

            If copyLayout = True Then .Bounds = sourceButton.Bounds
            If copyLayout = True Then .Font = sourceButton.Font
            .TabIndex = sourceButton.TabIndex

        End With

        sourceButton.Dispose()
        sourceButton = Nothing

    End Sub

    Friend Sub HideAllSlots()

        BufferConfig.IsLocked = True
        Dim i As Integer
        For i = 1 To ClipRegionHelpers.SlotCount
            SectionTextBoxes(i).Visible = False
            Buttons(i).Visible = False
        Next i
        BufferConfig.IsLocked = False

    End Sub

    Friend Sub OnButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click, CloseButton.Click

        If IsAnyPlaying() Then Exit Sub

        Dim clickedButton As System.Windows.Forms.Button = CType(sender, System.Windows.Forms.Button)
        If clickedButton Is OkButton Then
            OkAction.Run()
        End If
        If clickedButton Is CloseButton Then
            CloseAction.Run()
        End If

    End Sub

    Friend Sub OnWaitComplete(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WaitState.Finish()

        If IsLoaded AndAlso WaitStage = 0 Then
            WaitStage = 1
            Me.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    Friend Sub AdvanceFrame()

    End Sub

    Friend Sub EvaluateState(ByRef state As Boolean)

        state = HitKind = 5 And HitTarget = ClipRegionHelpers.ActiveColumn

    End Sub

    Friend Sub RefreshView()
        UpdateView()

    End Sub

    Friend Sub SetPlaybackRate(ByVal index As Integer, ByVal rate As Double)

        PlaybackRates(index) = rate
        Players(index).settings.rate = rate

    End Sub

    Friend Sub SectionTextBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameTextBox.LostFocus, EmailTextBox.LostFocus, PhoneTextBox.LostFocus, AddressTextBox.LostFocus, CityTextBox.LostFocus, ZipTextBox.LostFocus, CommentTextBox.LostFocus, SearchTextBox2.LostFocus, InputTextBox.LostFocus, SearchTextBox.LostFocus

        If BufferConfig.IsLocked = True Then Exit Sub
        RefreshControls()

    End Sub

    Friend Sub PlayTrack(ByVal index As Integer, ByVal restart As Boolean)

        Players(index).Ctlcontrols.play()

        PausedFlags(index) = False

        If restart = True Then
            Groups(index).ResetDisplay()
        End If

        Groups(index).SetPlaying(True)

    End Sub

    Friend Sub ResetSlots(ByVal index As Integer, ByVal kind As Integer)

        Dim i As Integer
        For i = 1 To 4
            SlotKinds(i) = 1
        Next i

        SlotKinds(index) = kind

        UpdateSlots(3)

    End Sub

    Friend Sub StartStatusTimer()

        If StatusTimer Is Nothing Then
            StatusTimer = New System.Windows.Forms.Timer
            StatusTimer.Interval = 100
            StatusTimer.Enabled = True
        End If

    End Sub

    Friend Sub PageScrollBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageScrollBar.ValueChanged

        If IsRebuilding Then
            SyncPlayers()
            UpdatePositions()

            TableData.ScrollValue = PageScrollBar.Value

            FormInstances.Main.PageScrollBar.Value = PageScrollBar.Value

        End If

    End Sub

    Friend Sub InitializeLayout()

        Text = IndexTable.TitleSource.Text

        BackColor = ThemeColors.Background

        KeyPreview = True

        OkButton.Parent = viewport
        CloseButton.Parent = viewport

        ' Panel
        '-----------------
        With CanvasPanel
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .Parent = viewport
        End With

        ArrangeControls()

        NotesTextBox.Text = ""
        NotesTextBox.BackColor = PreviewSettings2.BackgroundColor
        NotesTextBox.ForeColor = ThemeColors.TextColor
        NotesTextBox.ReadOnly = True
        NotesTextBox.HideSelection = False

        NotesTextBox.BringToFront()

        CanvasPanel2.BringToFront()

        ' The page meter (MeterPanel kind 23, named Panel1) fills the strip under the page.
        TimingState.PageMeter = New MeterPanel(23, CanvasPanel2.ClientRectangle)
        With TimingState.PageMeter
            .Dock = System.Windows.Forms.DockStyle.Fill
            .Track.Dock = System.Windows.Forms.DockStyle.Fill
            .Parent = CanvasPanel2
        End With

        Dim i As Integer
        For i = 1 To SectionTextBoxes.Length - 1
            With SectionTextBoxes(i)
                .Parent = viewport
                .Text = ""
                .AutoSize = False
                .MaxLength = 2000

            End With

        Next

        LayoutReady = True

        For i = 1 To Buttons.Length - 1
            Buttons(i).Parent = viewport
        Next

        ControlPanel.Parent = viewport

        InitializePlayers()

        For i = 1 To 4
            Panels(i).Enabled = False
            Groups(i).Parent = Panels(i).Parent
        Next

        ConfigurePanels()

        ContentPanel.Enabled = False
        CommandPage.Parent = ContentPanel.Parent

        For Each ctl As System.Windows.Forms.Control In Me.Controls
            ctl.TabStop = True
        Next

        NotesTextBox.TabStop = False
        For Each ctl As System.Windows.Forms.Control In viewport.Controls
            ctl.TabStop = True
        Next

        For Each ctl As System.Windows.Forms.Control In FooterPanel.Controls
            ctl.TabStop = True
        Next

        For Each ctl As System.Windows.Forms.Control In SidePanel.Controls
            ctl.TabStop = True
        Next

        PlayerUiHelper.HidePlayerWindow()

        AdjustHeight()

        ImageRenderer2.ConfigureScrollBar(PageScrollBar)

        PageScrollBar.Value = TableData.ScrollValue

        UpdateCaptions(True, True, True, False)
        UpdateButtons()

        'Assign start-up values
        RestoreOnActivate = False
        IsRefreshing = False
        NeedsRefresh = True
        ShowPending = True

        ModeSelector.ApplyMode()

    End Sub

    Friend Sub CheckCanPause(ByRef canPause As Boolean)

        Dim allowed As Boolean
        allowed = True

        Dim currentTicks As Long
        Dim slot As Integer

        For slot = 1 To 4
            If ClipRegionHelpers.SlotTypes(slot) <> -1 AndAlso SlotActive(slot) Then

                If Not PlayerLoaded(slot) Then
                    HighResTimer.QueryCounter(currentTicks)
                    If currentTicks - LastActionTime < 2000 Then
                        allowed = False
                    End If
                End If

                If PlayerLoaded(slot) AndAlso Not PlayerStopped(slot) Then
                    allowed = False
                End If

            End If
        Next

        If Not allowed Then
            canPause = False
            Exit Sub
        End If

        canPause = True

    End Sub

    Friend Sub HandleClosing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ClosingGuard.Enter()

        If Not AppState.IsExiting Then
            ImageRenderer.RunStartup()
        End If

        FormState.CloseRequested = True
        e.Cancel = True

    End Sub

    Friend Sub FitToScreen()

        Dim border_difference_x As Integer
        Dim minimum_size As System.Drawing.Size
        Dim y_decrease As Integer
        Dim client_size As System.Drawing.Size
        Dim windowWidth As Integer
        Dim offset_x As Integer
        Dim form_offset As System.Drawing.Point
        Dim windowSize As System.Drawing.Size
        Dim newBounds As System.Drawing.Rectangle
        Dim x_decrease As Integer
        Dim NewControlSize As System.Drawing.Size
        Dim Screenwindowsize As System.Drawing.Rectangle
        Dim newLocation As System.Drawing.Point
        Dim newBorderY, border_difference_y As Integer
        Dim new_window_location As System.Drawing.Point
        Dim windowHeight As Integer
        Dim offset_y As Integer

        TextMetrics.Measure(WindowBounds.SavedBounds, windowWidth, windowHeight)

        Screenwindowsize = PreviewSettings.ScreenArea

        If windowWidth > Screenwindowsize.Width Then
            windowWidth = Screenwindowsize.Width
        End If

        If windowHeight > Screenwindowsize.Height Then
            windowHeight = Screenwindowsize.Height
        End If

        If LayoutOptions.Arrangement = 3 Then
            AdjustHeight()
        End If

        border_difference_x = Me.Width - Me.ClientRectangle.Width
        border_difference_y = Me.Height - Me.ClientRectangle.Height

        Do

            x_decrease = windowWidth - border_difference_x
            y_decrease = windowHeight - border_difference_y

            ScreenUtilities.MakeSize(x_decrease, y_decrease, NewControlSize)

            LayoutState.ClientArea = NewControlSize

            WindowSizing.AddBorders(border_difference_x, border_difference_y, NewControlSize, windowSize)

            form_offset = ClipboardState.SavedLocation

            client_size = New System.Drawing.Size(windowSize.Width - border_difference_x, windowSize.Height - border_difference_y)
            LayoutHelper.CenterInClient(client_size, NewControlSize, new_window_location)

            offset_x = new_window_location.X - form_offset.X
            offset_y = new_window_location.Y - form_offset.Y

            newLocation = WindowBounds.SavedBounds.Location
            newLocation.Offset(-offset_x, -offset_y)

            If newLocation.X < Screenwindowsize.Left Then
                newLocation.X = Screenwindowsize.Left
            End If

            If newLocation.Y < Screenwindowsize.Top Then
                newLocation.Y = Screenwindowsize.Top
            End If

            If newLocation.X + windowSize.Width > Screenwindowsize.Right Then
                newLocation.X = Screenwindowsize.Right - windowSize.Width
            End If

            If newLocation.Y + windowSize.Height > Screenwindowsize.Bottom Then
                newLocation.Y = Screenwindowsize.Bottom - windowSize.Height
            End If

            newBounds = New System.Drawing.Rectangle(newLocation, windowSize)

            If LayoutOptions.Arrangement = 3 Then
                ExpandToRow(newBounds)
            End If

            MediaPlaybackHelpers.GetMinimumWindowSize(Me, minimum_size)
            MinimumSize = minimum_size

            DesktopBounds = newBounds

            newBorderY = Me.Height - Me.ClientRectangle.Height

            If newBorderY = border_difference_y Then Exit Do
            border_difference_y = newBorderY

        Loop

        WindowBounds.SavedBounds = DesktopBounds

    End Sub

    Friend Sub AdjustHeight()

        Dim label_height As Integer

        If FontOptions.UseSaved Then
            label_height = BackupSettings.SavedCount
        End If

        If WindowState2.UseLabelHeight Then
            label_height = LabelMetrics.Height
        End If

        If LargeFont.Enabled Then
            label_height = LabelMetrics.Height
        End If

        NotesTextBox.Height = label_height

    End Sub

    Friend Sub InitializeControlArrays()

        Dim boxes(10) As System.Windows.Forms.TextBox
        boxes(0) = Nothing
        boxes(1) = SearchTextBox
        boxes(2) = NameTextBox
        boxes(3) = EmailTextBox
        boxes(4) = PhoneTextBox
        boxes(5) = AddressTextBox
        boxes(6) = CityTextBox
        boxes(7) = InputTextBox
        boxes(8) = SearchTextBox2
        boxes(9) = CommentTextBox
        boxes(MaxSection) = ZipTextBox
        Me.SectionTextBoxes = boxes

        Dim slotButtons(10) As System.Windows.Forms.Button
        slotButtons(0) = Nothing
        slotButtons(1) = ButtonNine
        slotButtons(2) = SubmitButton2
        slotButtons(3) = ButtonOne
        slotButtons(4) = ButtonTwo
        slotButtons(5) = ButtonEight
        slotButtons(6) = ButtonSeven
        slotButtons(7) = ButtonSix
        slotButtons(8) = ButtonFive
        slotButtons(9) = ButtonFour
        slotButtons(MaxSection) = ButtonThree
        Me.Buttons = slotButtons

        Me.Panels = New System.Windows.Forms.Panel() {Nothing, LeftPanel, RightPanel, BottomPanel, TopPanel}

        Me.Players = New AxWMPLib.AxWindowsMediaPlayer() {Nothing, PrimaryPlayer, SecondaryPlayer, PreviewPlayer, BackupPlayer}

        Me.Groups = New ControlGroup() {Nothing, CommandPanel1, CommandPanel2, CommandPanel3, CommandPanel4}

    End Sub

    Friend Sub DisposeTimer()

        If AutoSaveTimer IsNot Nothing Then
            AutoSaveTimer.Enabled = False
            AutoSaveTimer.Dispose()
            AutoSaveTimer = Nothing
        End If

    End Sub

    Friend Function IsAnyPlaying() As Boolean

        Dim playing As Boolean = IsBusy
        If ClipRegionHelpers.MultiSlotMode Then
            Dim slotType As Integer
            Dim i As Integer
            For i = 1 To 4
                slotType = ClipRegionHelpers.SlotTypes(i)
                If slotType <> -1 Then
                    With Groups(i)
                        playing = playing Or .IsPlaying Or .IsSeeking Or .IsDragging
                    End With
                End If
            Next i
        End If
        Return playing

    End Function

    Friend Sub HandleMouseDown(ByVal button As System.Windows.Forms.MouseButtons, ByVal x As Integer, ByVal y As Integer)

        OnMouseUpPane(button, x, y)

    End Sub

    Friend Sub HitTestSectionZone(ByVal regionIndex As Integer, ByVal section As Integer, ByVal x As Integer, ByVal y As Integer, ByRef result As Integer, ByRef target As Integer)

        Dim bounds As System.Drawing.Rectangle

        RegionLookup.GetRegion(1, regionIndex, bounds)
        If bounds.Contains(x, y) Then
            FindTrackAt(section, x, y, result, target)
            If result <> 0 Then Exit Sub

            FindIndexByType(section, x, y, result, target)
            If result <> 0 Then Exit Sub

            HitTestRegion(section, x, y, result, target)
            If result <> 0 Then
                If result <> 11 Then Exit Sub
                FindPanelAt(section, x, y, result, target)
                Exit Sub
            End If

            FindPanelAt(section, x, y, result, target)
            If result <> 0 Then Exit Sub
        End If

        result = 1
        target = regionIndex

    End Sub

    Friend Sub StartPollTimer()

        If PollTimer Is Nothing Then
            PollTimer = New System.Windows.Forms.Timer
            PollTimer.Interval = 100
            PollTimer.Enabled = True
        End If

    End Sub

    Friend Sub SeekTrack(ByVal index As Integer, ByVal delta As Integer)

        Dim position As Double
        Dim offset As Double

        SeekMath.ScaleOffset(SeekScales(index), delta, offset)
        position = Players(index).Ctlcontrols.currentPosition + offset

        Dim limit As Double = TrackStarts(index)
        If position < limit Then
            position = limit
        End If

        limit = TrackEnds(index)
        If position > limit Then
            position = limit
        End If

        SetPosition(index, position)

    End Sub

End Class
