''' <summary>
''' Shows a choice dialog with four toolbars, then records the picked option in Choice and closes
''' itself. UpdateState controls which toolbars are enabled, and StatusMode controls the title text.
''' Form_Load keeps the form disabled while it builds a preview form, runs SetupForm, ShowStatusText
''' and UpdateButtons, then sets IsBusy and calls Form_Activated, which re-enables the form only
''' once. When ClipRegionHelpers.IsActive is set, a 100-interval timer repaints a progress bar on
''' ShadowPanel; once the elapsed ticks reach SelectionBounds.Limit, it presses a default button for
''' the current UpdateState. Focus and hover toolbars are kept in FocusedControl and HoverControl,
''' whose frames are drawn on Paint.
''' </summary>
Friend Class frmOrderUpdate
    Friend SerialCode As String = "b05e"
    Friend ModeText As String
    Friend ResumeText As String
    Friend CodeA As String = "29b37e9b5d0ea"
    Friend CodeB As String = "8dbbaef"
    Friend CodeC As String = "e89757a3b32f170"
    Friend CodeD As String = "556bd7e"
    Friend StartupText As String = "1bedfb3"
    Friend CodeE As String = "574765"
    Friend HasLoaded As Boolean = False
    ''' <summary>
    ''' Base hover-icon indexes per toolbar; ShowToolBarIcon adds 1 for a disabled toolbar, so each
    ''' toolbar owns the pair base and base+1, e.g. ThirdIcon 4 becomes 5 when that toolbar is
    ''' disabled.
    ''' </summary>
    Friend Const SecondIcon As Integer = 2
    Friend ProductCode As String = "50c32d296d90"
    Friend CodeF As String = "f21f16fd56"
    ''' <summary>
    ''' Selects the title text in ShowStatusText; a value outside 1 to 12 leaves the text
    ''' unassigned, so TitleLabel receives Nothing.
    ''' </summary>
    Friend StatusMode As Int32
    Friend NoticeText As String
    ''' <summary>
    ''' Toolbar currently under the mouse, set by ToolBar_MouseEnter and cleared by
    ''' ToolBar_MouseLeave; DrawFocusFrames draws it with style 2.
    ''' </summary>
    Friend HoverControl As System.Windows.Forms.Control
    Friend Const ThirdIcon As Integer = 4
    Friend Const FirstIcon As Integer = 0
    Friend CodeG As String = "6a240435"
    Friend CodeH As String = "a06cc45d"
    ''' <summary>
    ''' Result of the dialog, set to 1 through 6 by ChooseButton just before Close; it stays at its
    ''' previous value if the form closes by other means.
    ''' </summary>
    Friend Choice As Int32
    Friend Const FourthIcon As Integer = 6
    Friend EntryKey As String = "62826f0105ae2eb"
    Friend TipText As String = "646063"
    Friend VersionText As String = "9e190c57"
    ''' <summary>
    ''' Exists only while a countdown runs: StartTimer creates it and StopTimer disposes it and sets
    ''' it to Nothing, so Nothing means no countdown is running. Because it is WithEvents,
    ''' RefreshTimer_Tick is attached on each new assignment.
    ''' </summary>
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend CodeI As String = "a8f744cdcb39"
    ''' <summary>
    ''' Toolbar holding keyboard focus, set in ToolBar_GotFocus and cleared in ToolBar_LostFocus.
    ''' </summary>
    Friend FocusedControl As System.Windows.Forms.Control
    Friend Const ThirdIconIndex As Integer = 4
    Friend ActivationState As Int32 = 0
    Friend StageText As String = "38201fc52f7d94"
    Friend FlagMessage As String
    Friend HashText As String = "db49039e1"
    Friend ChecksumText As String = "1d61b4f5dd4f1"
    Friend CheckText As String = "40302c7f04998e"
    ''' <summary>
    ''' Values 1 to 4 decide which buttons UpdateButtons enables and which button a timeout presses;
    ''' any other value disables every button.
    ''' </summary>
    Friend UpdateState As Int32
    Friend Const FirstIconIndex As Integer = 0
    Friend CodeJ As String = "8342b36ce4"
    Friend Const FlagState As Integer = 6
    Friend WaitText As String
    Friend Const SecondIconIndex As Integer = 2
    Friend LayoutY As String = "6467ce6a3771f"
    Friend CodeK As String = "294ccad"
    Friend PathText As String = "de4e8f0fbbf"
    Friend DoneText As String
    Friend CodeL As String = "067287b0037"
    Friend LabelText As String = "d858"
    Friend LastCode As String = "a81a21eb"
    ''' <summary>
    ''' Stays False until the end of Form_Load, so location changes and activations raised during
    ''' setup are ignored.
    ''' </summary>
    Friend IsBusy As Boolean = False

    Public Sub New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

#Region "Location change detection"

    ''' <summary>
    ''' Saves the position only after loading and only in the Normal state, so a minimized or
    ''' maximized position never overwrites SavedBounds, which Form_Activated restores.
    ''' </summary>
    Friend Sub Form_LocationChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ClosingCounter.LocationCount += +1

        Counter.LocationTotal += +1

        If IsBusy = True Then
            If Me.WindowState = FormWindowState.Normal Then
                WindowLayout.SavedBounds.Location = Me.DesktopBounds.Location
            End If
        End If
    End Sub

#End Region

    Friend Sub ShowStatusText()
        PrintLayout.CopyCount += +1

        Dim statusText As String

        ' Mode 1 depends on UpdateState: for example, UpdateState 4 gives ResumeText, while
        ' UpdateState 2 leaves statusText unassigned.
        Select Case StatusMode
            Case 1
                If UpdateState = 1 Then statusText = FlagMessage
                If UpdateState = 4 Then statusText = ResumeText

            Case 2
                statusText = WaitText
            Case 3
                statusText = FlagMessage
            Case 4
                statusText = FlagMessage
            Case 5
                statusText = WaitText
            Case 6
                statusText = FlagMessage
            Case 7
                statusText = FlagMessage
            Case 8
                statusText = ModeText
            Case 9
                statusText = NoticeText
            Case 10
                statusText = WaitText
            Case 11
                statusText = DoneText
            Case 12
                statusText = WaitText

        End Select
        TitleLabel.Text = statusText

    End Sub

    ''' <summary>
    ''' Sets each button's enabled state from UpdateState. For example, UpdateState 2 enables Top
    ''' and Third and disables Second and Fourth, giving image indexes 0, 3, 4 and 7.
    ''' </summary>
    Friend Sub UpdateButtons()

        PrintLayout.CopyCount += +1

        Dim isSecond, isFourth, isFirst, isThird As Boolean

        isFirst = (UpdateState = 1)
        isSecond = (UpdateState = 2)
        isThird = (UpdateState = 3)
        isFourth = (UpdateState = 4)

        TopButton.Enabled = (isFirst Or isSecond Or isThird Or isFourth)
        SecondButton.Enabled = isFirst
        ThirdButton.Enabled = isSecond Or isThird
        FourthButton.Enabled = isFirst Or isFourth

        ' Enabled images are even and disabled images are odd, matching the icon constant pairs.
        TopButton.ImageIndex = IIf(TopButton.Enabled, 0, 1)
        SecondButton.ImageIndex = IIf(SecondButton.Enabled, 2, 3)
        ThirdButton.ImageIndex = IIf(ThirdButton.Enabled, 4, 5)
        FourthButton.ImageIndex = IIf(FourthButton.Enabled, 6, 7)

        ' Each toolbar mirrors its button, so a disabled toolbar cannot take focus and
        ' ShowToolBarIcon picks its odd icon.
        TopToolBar.Enabled = TopButton.Enabled
        SecondToolBar.Enabled = SecondButton.Enabled
        ThirdToolBar.Enabled = ThirdButton.Enabled
        FourthToolBar.Enabled = FourthButton.Enabled

    End Sub

    Friend Sub Form_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ViewerUtilities.AccumulateOffset()

        WindowSettings.CaptionIndex += +1

        ' The form stays disabled with a wait cursor until the first Form_Activated after IsBusy
        ' is set.
        Me.Enabled = False

        Cursor.Current = Cursors.WaitCursor

        HasLoaded = True
        ' HostForm points at this form only during the pause and is cleared right after it.
        SecureStreamState.HostForm = Me
        ThreadHelper.Pause(5)
        SecureStreamState.HostForm = Nothing

        FormRegistry.Preview = New PrintPreviewForm
        FormRegistry.Preview.Show()
        ' The owner is set after Show; Form_Closing disposes this preview and clears the registry
        ' entry.
        FormRegistry.Preview.SetOwnerForm(Me)

        SetupForm()
        ShowStatusText()
        UpdateButtons()

        ' IsBusy must be True before this direct call, or Form_Activated would skip re-enabling
        ' and the form would stay disabled until the next activation event.
        IsBusy = True
        Form_Activated(Nothing, New System.EventArgs())

    End Sub
    Friend Sub Form_Closing(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        FormUtilities.NormalizeValue()

        ClearHighlight()
        DeactivateHelper.SetActive(False)

        ' Stops the countdown before hiding, so a later tick cannot choose a button on a closing
        ' form.
        If ClipRegionHelpers.IsActive Then StopTimer()

        Me.Visible = False

        Menu.Dispose()
        Menu = Nothing

        FormRegistry.Preview.Dispose()
        FormRegistry.Preview = Nothing

    End Sub

    ''' <summary>
    ''' Gives the icon to the first visible child whose bounds contain the point, so the order of
    ''' the Controls collection decides overlaps; if none matches, the icon is hidden. The
    ''' coordinates must be in the parent's client space, which is what child Bounds use.
    ''' </summary>
    Friend Sub HighlightAt(ByVal controls As System.Windows.Forms.Control.ControlCollection, ByVal mouseX As Integer, ByVal mouseY As Integer)

        For Each ctl As Control In controls
            If ctl.Visible Then
                If ctl.Bounds.Contains(mouseX, mouseY) Then
                    ShowToolBarIcon(ctl)
                    Exit Sub
                End If
            End If
        Next
        ClearHighlight()
    End Sub

    Friend Sub Form_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        ScrollState.MoveCount += +1
        ClearHighlight()
    End Sub

    Friend Sub Form_Paint(ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawFocusFrames(e.Graphics, Sender)
    End Sub

    Friend Sub ShadowPanel_Paint(ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ShadowPanel.Paint
        PreviewSettings.EventCount += +1
        ScaleTracker.PanelPaints += +1
        PaintProgress(e.Graphics)
    End Sub

    ''' <summary>
    ''' When no timer exists, only the counters change, so calling this again after a timeout does
    ''' no harm to the timer.
    ''' </summary>
    Friend Sub StopTimer()
        Counter.PageCount += +1
        TimerState.StopCount += +1
        If RefreshTimer Is Nothing = False Then
            RefreshTimer.Enabled = False
            RefreshTimer.Dispose()
            RefreshTimer = Nothing
        End If
    End Sub

    Friend Sub Form_SizeChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    End Sub

    Friend Sub ToolBar_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TopToolBar.MouseDown, SecondToolBar.MouseDown, ThirdToolBar.MouseDown, FourthToolBar.MouseDown
        ' Selecting the toolbar on mouse down moves focus to it, which raises GotFocus and updates
        ' FocusedControl.
        CType(Sender, System.Windows.Forms.ToolBar).Select()
    End Sub

    Friend Sub ChooseButton(ByVal button As System.Windows.Forms.ToolBarButton)
        ClickTracker.ClickCount += +1

        ' Stops the countdown and resets its panel before the choice is recorded, whether the call
        ' came from a click or a timeout.
        If ClipRegionHelpers.IsActive Then
            StopTimer()
            PanelHelper.ResetPanel(ShadowPanel)
        End If

        ' Top maps to 3 while a countdown is active and to 1 otherwise. Third maps to 4 or 5
        ' depending on UpdateState, which UpdateButtons only allows for states 2 and 3.
        If button Is TopButton Then
            If ClipRegionHelpers.IsActive = False Then Choice = 1
            If ClipRegionHelpers.IsActive Then Choice = 3
        End If
        If button Is SecondButton Then Choice = 2
        If button Is ThirdButton Then If UpdateState = 2 Then Choice = 4
        If button Is ThirdButton Then If UpdateState = 3 Then Choice = 5
        If button Is FourthButton Then Choice = 6

        Me.Close()
    End Sub

    Friend Sub Form_Deactivate(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        PreviewSettings.EventCount += +1
        DeactivateHelper.SetActive(False)
    End Sub
    Friend Sub RedrawToolBars()
        PreviewSettings.EventCount += +1
        ' Hiding and then showing each toolbar makes it lay out and repaint again.
        With TopToolBar
            .Visible = False : .Visible = True
        End With
        With SecondToolBar
            .Visible = False : .Visible = True
        End With
        With ThirdToolBar
            .Visible = False : .Visible = True
        End With

        With FourthToolBar
            .Visible = False : .Visible = True
        End With


    End Sub
    Friend Sub ToolBar_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TopToolBar.MouseLeave, SecondToolBar.MouseLeave, ThirdToolBar.MouseLeave, FourthToolBar.MouseLeave
        DeviceSettings.LastElapsed += +1
        Dim leftControl As Control
        leftControl = Sender
        ' HoverControl is cleared before the helper call, so the helper sees no hover.
        HoverControl = Nothing
        HighlightHelper.UpdateHighlight(4, leftControl, HoverControl, FocusedControl)
        HoverHelper.Clear()
    End Sub

    Friend Sub CenterToolBars()

        Dim leftPosition As Int32

        WindowHelpers.NormalizeToolBars(New ToolBar() {TopToolBar, SecondToolBar, ThirdToolBar, FourthToolBar})

        ' Integer division centers the Top toolbar's width; for example, client width 300 and
        ' toolbar width 120 give left 90, and all four toolbars share that left edge.
        leftPosition = (Me.ClientSize.Width - TopToolBar.Width) \ 2
        TopToolBar.Left = leftPosition
        SecondToolBar.Left = leftPosition
        ThirdToolBar.Left = leftPosition
        FourthToolBar.Left = leftPosition

    End Sub

    ''' <summary>
    ''' This handles the same MouseLeave events as ToolBar_MouseLeave, so both run on each leave.
    ''' </summary>
    Friend Sub ToolBar_MouseLeft(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TopToolBar.MouseLeave, SecondToolBar.MouseLeave, ThirdToolBar.MouseLeave, FourthToolBar.MouseLeave

        Dim previousIndex As Integer = WindowSettings.CaptionIndex
        Dim previousTotal As Single = LeaveTracker.Total
        WindowSettings.CaptionIndex = previousIndex + 1
        LeaveTracker.Total = previousTotal + 1

        ' Uses the values read before both increments.
        ImageCounter.Value = previousIndex + CInt(previousTotal)
        ClearHighlight()

    End Sub
    Friend Sub Form_MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        HighlightAt(Me.Controls, e.X, e.Y)
    End Sub

    Friend Sub RefreshTimer_Tick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        ScaleTracker.TickCount += +1
        Dim elapsed As Int32
        TickSource.ReadTicks(ClipRegionHelpers.CurrentTick)
        elapsed = CInt(Fix(ClipRegionHelpers.CurrentTick - ClipRegionHelpers.StartTick))
        ' For example, with StartTick 1000, Limit 3000 and CurrentTick 4000.5, elapsed truncates
        ' to 3000 and the timeout fires. States 1 to 4 then press Second, Third, Third and Top,
        ' which gives Choice values 2, 4, 5 and 3. Exit Sub skips painting on the closing form.
        ' For other states the timer still stops, and the bar paints one last time.
        If elapsed >= SelectionBounds.Limit Then
            StopTimer()
            Select Case UpdateState
                Case 1 : ChooseButton(SecondButton) : Exit Sub
                Case 2 : ChooseButton(ThirdButton) : Exit Sub
                Case 3 : ChooseButton(ThirdButton) : Exit Sub
                Case 4 : ChooseButton(TopButton) : Exit Sub
            End Select
        End If
        ' Using disposes the Graphics from CreateGraphics after each tick's paint.
        Using panelGraphics As System.Drawing.Graphics = ShadowPanel.CreateGraphics
            PaintProgress(panelGraphics)
        End Using
    End Sub

    Friend Sub ToolBar_LostFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TopToolBar.LostFocus, SecondToolBar.LostFocus, ThirdToolBar.LostFocus, FourthToolBar.LostFocus
        Counters.PaintCount += +1
        NoiseTracker.NoiseLevel += +1

        Dim lostControl As Control
        lostControl = Sender
        ' Clearing FocusedControl first lets the helper see that nothing holds focus.
        FocusedControl = Nothing

        HighlightHelper.UpdateHighlight(2, lostControl, HoverControl, FocusedControl)
        FocusHelper.ClearFocus()
    End Sub

    Friend Sub SetupForm()
        FontSettings.InitCount += +1
        Me.Text = " "
        Me.BackColor = ThemeColors.FormBack
        TitleLabel.Text = ""

        Dim ctl As Control

        For index As Int32 = 0 To Me.Controls.Count - 1
            ctl = Me.Controls.Item(index)
            ' An exact type check, so controls derived from ToolBar are left unchanged. Borders
            ' and AutoSize are turned off before NormalizeToolBars sizes the toolbars.
            If ctl.GetType Is GetType(System.Windows.Forms.ToolBar) Then
                Dim bar As System.Windows.Forms.ToolBar = CType(ctl, System.Windows.Forms.ToolBar)
                bar.BorderStyle = System.Windows.Forms.BorderStyle.None
                bar.AutoSize = False
                bar = Nothing
            End If
        Next

        WindowHelpers.NormalizeToolBars(New ToolBar() {TopToolBar, SecondToolBar, ThirdToolBar, FourthToolBar})

        For Each ctl In Me.Controls
            ctl.TabStop = True
        Next

        NameUtils.PlaceForm(2, 2, Me, WindowLayout.SavedBounds)

        ' The countdown starts last, after the form has been placed.
        If ClipRegionHelpers.IsActive Then StartCountdown()
    End Sub
    Friend Sub ToolBar_ButtonClick(ByVal Sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TopToolBar.ButtonClick, SecondToolBar.ButtonClick, ThirdToolBar.ButtonClick, FourthToolBar.ButtonClick
        ChooseButton(e.Button)
    End Sub

    ''' <summary>
    ''' Reads the current tick itself, so Paint events and timer ticks draw the same elapsed value;
    ''' Update forces the panel to repaint immediately.
    ''' </summary>
    Friend Sub PaintProgress(ByVal g As System.Drawing.Graphics)

        Counters.PaintCount += +1

        TickSource.ReadTicks(ClipRegionHelpers.CurrentTick)
        Dim elapsed As Int32 = CInt(Fix(ClipRegionHelpers.CurrentTick - ClipRegionHelpers.StartTick))
        ProgressPainter.Draw(2, elapsed, SelectionBounds.Limit, ShadowPanel, g)
        ShadowPanel.Update()
    End Sub

    Friend Sub Form_Activated(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Counter.FrameCount += +1

        If IsBusy = True Then

            ' ActivationState works as a run-once flag. Focus selection, re-enabling and moving to the
            ' saved location happen only on the first activation, not each time the dialog regains
            ' focus.
            If ActivationState = 0 Then
                ActivationState = 1

                Me.Enabled = True

                Cursor.Current = Cursors.Default

                ' Third is enabled only in states 2 and 3 and gets initial focus then; otherwise
                ' focus goes to Top, which is enabled for states 1 to 4.
                If ThirdToolBar.Enabled = True Then
                    ThirdToolBar.Select()
                Else
                    TopToolBar.Select()
                End If

                ' Restores the location that Form_LocationChanged recorded.
                Me.DesktopLocation = WindowLayout.SavedBounds.Location

                CursorAndPanelHelper.CenterCursorOnControl(TitleLabel)
            End If
        End If

    End Sub

    Friend Sub ToolBar_MouseEnterIcon(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TopToolBar.MouseEnter, SecondToolBar.MouseEnter, ThirdToolBar.MouseEnter, FourthToolBar.MouseEnter
        ScrollState.MoveCount += +1
        TimerState.StopCount += +1
        ShowToolBarIcon(CType(Sender, System.Windows.Forms.Control))
    End Sub

    Friend Sub DrawFocusFrames(ByVal g As System.Drawing.Graphics, ByVal owner As System.Windows.Forms.Control)

        ' Draws only frames of controls parented directly by owner: focus uses style 1, and hover
        ' uses style 2 drawn afterwards, so hover lies on top.
        If FocusedControl Is Nothing = False Then
            If FocusedControl.Parent Is owner Then FocusPainter.Draw(1, g, FocusedControl, FocusedControl)
        End If

        If HoverControl Is Nothing = False Then
            If HoverControl.Parent Is owner Then FocusPainter.Draw(2, g, HoverControl, FocusedControl)
        End If

    End Sub

    Friend Sub StartCountdown()
        FontSettings.InitCount += +1
        TickSource.ReadTicks(ClipRegionHelpers.StartTick)
        ' Setting CurrentTick equal to StartTick makes the first paint show an elapsed value of 0.
        ClipRegionHelpers.CurrentTick = ClipRegionHelpers.StartTick
        ShadowPanel.Visible = True
        StartTimer()
    End Sub

    Friend Sub ShowToolBarIcon(ByVal ctrl As System.Windows.Forms.Control)
        HoverTracker.HoverCount += +1

        Dim imageIndex As Integer
        ' A control that is none of the four toolbars keeps index 0, or 1 if it is disabled.
        If ctrl Is TopToolBar Then
            imageIndex = FirstIcon
        ElseIf ctrl Is SecondToolBar Then
            imageIndex = SecondIcon
        ElseIf ctrl Is ThirdToolBar Then
            imageIndex = ThirdIcon
        ElseIf ctrl Is FourthToolBar Then
            imageIndex = FourthIcon
        End If

        If Not ctrl.Enabled Then imageIndex += 1

        IconOverlay.Instance.ShowIcon(ctrl, 1, False, 54, imageIndex)
    End Sub

    Friend Sub StartTimer()
        ' Returns early if a timer already exists, so repeated calls never create a second timer.
        If RefreshTimer Is Nothing = False Then Exit Sub

        RefreshTimer = New System.Windows.Forms.Timer
        RefreshTimer.Interval = 100
        RefreshTimer.Enabled = True
    End Sub

    Friend Sub ToolBar_GotFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TopToolBar.GotFocus, SecondToolBar.GotFocus, ThirdToolBar.GotFocus, FourthToolBar.GotFocus
        DepthCounter.FocusCount += +1

        Dim focusControl As Control
        focusControl = Sender
        FocusedControl = focusControl

        HighlightHelper.UpdateHighlight(1, focusControl, HoverControl, FocusedControl)
        DeactivateHelper.SetActive(False)
        ' The context string is the form name, a dash, and the toolbar name.
        StatusHelper.SetContext(Me.Name & "-" & focusControl.Name)
    End Sub

    Friend Sub ClearHighlight()
        CallCounter.CloseCount += +1
        IconOverlay.Instance.HideIcon()
    End Sub

    ''' <summary>
    ''' This handles the same MouseEnter events as ToolBar_MouseEnterIcon, so entering a toolbar
    ''' both sets HoverControl and shows its icon.
    ''' </summary>
    Friend Sub ToolBar_MouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TopToolBar.MouseEnter, SecondToolBar.MouseEnter, ThirdToolBar.MouseEnter, FourthToolBar.MouseEnter
        Dim enteredControl As Control
        enteredControl = Sender
        HoverControl = enteredControl

        HighlightHelper.UpdateHighlight(3, enteredControl, HoverControl, FocusedControl)
        DeactivateHelper.SetActive(False)
        StatusHelper.UpdateStatus()
    End Sub
End Class
