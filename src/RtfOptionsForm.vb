''' <summary>
''' Runs a small dialog in which four radio buttons each pick a stored RTF text that is shown in
''' ResultBox, with a cancel button to close it. Focus and mouse-over changes are recorded in
''' FocusedControl and HoveredControl, passed to HighlightHelper and drawn by DrawHighlights on
''' paint. Entering a control shows its tip image through IconOverlay, and leaving hides it. Loading
''' runs in a fixed order: OnFormLoad disables the form, sets IsSelectionActive and runs SetupForm
''' to size, anchor, place and pre-check the options, then sets IsFormShown and calls
''' OnFormActivated itself. LoadState lets that activation step run once, and the window location in
''' WindowPositions.HelpBounds is applied there and kept current by OnLocationChanged.
''' </summary>
Friend Class RtfOptionsForm

    ''' <summary>
    ''' Tip image indexes as ShowControlImage uses them: each is even, and the next odd index is the
    ''' disabled variant, so a disabled CancelButton gives 8 + 1 = 9.
    ''' </summary>
    Friend Const OptionOneImage As Integer = 0
    Friend Const OptionTwoImage As Integer = 2
    Friend Const OptionThreeImage As Integer = 4
    Friend Const OptionFourImage As Integer = 6
    Friend Const CancelImage As Integer = 8

    ''' <summary>
    ''' Holds the focused control, or Nothing after focus is lost; together with HoveredControl it
    ''' decides what DrawHighlights paints.
    ''' </summary>
    Friend FocusedControl As System.Windows.Forms.Control
    Friend HoveredControl As System.Windows.Forms.Control
    ''' <summary>
    ''' Put into ResultBox when the matching option becomes checked and read only at that moment, so
    ''' it must be set before the option is checked.
    ''' </summary>
    Friend OptionOneRtf As String
    Friend OptionTwoRtf As String
    Friend OptionThreeRtf As String
    Friend OptionFourRtf As String
    ''' <summary>
    ''' Stays False until OnFormLoad has finished SetupForm, which keeps OnLocationChanged from
    ''' saving positions and OnFormActivated from running its start-up step early.
    ''' </summary>
    Friend IsFormShown As Boolean = False
    ''' <summary>
    ''' Set in OnFormLoad before SetupForm, so the options that SetupForm checks already load their
    ''' RTF; while it is False, checking an option leaves ResultBox alone.
    ''' </summary>
    Friend IsSelectionActive As Boolean = False
    ''' <summary>
    ''' Is 0 until the first activation has enabled the form, then 1, so later activations skip that
    ''' step.
    ''' </summary>
    Friend LoadState As Integer = 0

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Friend Sub UpdateMaximumSize()
        Dim minSize As System.Drawing.Size = MinimumSize
        ' The maximum is three fifths of the work area: a 1920-wide area gives 1920 * 3 \ 5 =
        ' 1152. The clamp below keeps the maximum from falling under the minimum.
        Dim maxWidth As Integer = PreviewSettings.ScreenArea.Width * 3 \ 5
        If maxWidth < minSize.Width Then
            maxWidth = minSize.Width
        End If
        Dim maxHeight As Integer = PreviewSettings.ScreenArea.Height * 3 \ 5
        If maxHeight < minSize.Height Then
            maxHeight = minSize.Height
        End If
        Me.MaximumSize = New System.Drawing.Size(maxWidth, maxHeight)
    End Sub

    Friend Sub OnControlFocused(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.GotFocus, OptionOne.GotFocus, OptionTwo.GotFocus, OptionThree.GotFocus, OptionFour.GotFocus
        Dim ctl As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        FocusedControl = ctl
        ' Each field is updated before UpdateHighlight is called, so the helper sees the new
        ' state; the handlers pass 1 for focus gained, 2 for focus lost, 3 for mouse enter and 4
        ' for mouse leave.
        HighlightHelper.UpdateHighlight(1, ctl, HoveredControl, FocusedControl)
        DeactivateHelper.SetActive(False)
        StatusHelper.SetContext(Me.Name & "-" & ctl.Name)
    End Sub

    Friend Sub OnCancelClick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Handles the same MouseEnter events as OnControlMouseEnter; this handler shows only the tip
    ''' image, and the other tracks the hover highlight.
    ''' </summary>
    Friend Sub OnOptionMouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.MouseEnter, OptionOne.MouseEnter, OptionTwo.MouseEnter, OptionThree.MouseEnter, OptionFour.MouseEnter
        ShowControlImage(CType(Sender, System.Windows.Forms.Control))
    End Sub

    Friend Sub OnControlMouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.MouseLeave, OptionOne.MouseLeave, OptionTwo.MouseLeave, OptionThree.MouseLeave, OptionFour.MouseLeave
        Dim ctl As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        HoveredControl = Nothing
        HighlightHelper.UpdateHighlight(4, ctl, HoveredControl, FocusedControl)
        HoverHelper.Clear()
    End Sub

    Friend Sub OnControlMouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.MouseEnter, OptionOne.MouseEnter, OptionTwo.MouseEnter, OptionThree.MouseEnter, OptionFour.MouseEnter
        Dim ctl As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        HoveredControl = ctl
        HighlightHelper.UpdateHighlight(3, ctl, HoveredControl, FocusedControl)
        DeactivateHelper.SetActive(False)
        StatusHelper.UpdateStatus()
    End Sub

    ''' <summary>
    ''' Shares the MouseLeave events with OnControlMouseLeave; this handler only hides the tip
    ''' image.
    ''' </summary>
    Friend Sub OnOptionMouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.MouseLeave, OptionOne.MouseLeave, OptionTwo.MouseLeave, OptionThree.MouseLeave, OptionFour.MouseLeave
        HideControlImage()
    End Sub

    Friend Sub OnOptionChecked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OptionOne.CheckedChanged, OptionTwo.CheckedChanged, OptionThree.CheckedChanged, OptionFour.CheckedChanged
        Dim rtf As String = Nothing
        ' CheckedChanged also fires for the button being unchecked, so only the newly checked
        ' button changes ResultBox; a sender matching none of the four options leaves rtf as
        ' Nothing.
        If IsSelectionActive Then
            Dim rb As System.Windows.Forms.RadioButton = CType(Sender, System.Windows.Forms.RadioButton)
            If rb.Checked Then
                DeactivateHelper.SetActive(False)
                If rb Is OptionOne Then
                    rtf = OptionOneRtf
                End If
                If rb Is OptionTwo Then
                    rtf = OptionTwoRtf
                End If
                If rb Is OptionThree Then
                    rtf = OptionThreeRtf
                End If
                If rb Is OptionFour Then
                    rtf = OptionFourRtf
                End If
                ResultBox.Rtf = rtf
            End If
        End If
    End Sub

    Friend Sub OnControlLostFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.LostFocus, OptionOne.LostFocus, OptionTwo.LostFocus, OptionThree.LostFocus, OptionFour.LostFocus
        Dim ctl As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        FocusedControl = Nothing
        HighlightHelper.UpdateHighlight(2, ctl, HoveredControl, FocusedControl)
        FocusHelper.ClearFocus()
    End Sub

    ''' <summary>
    ''' Searches only the direct children of the given collection, comparing Bounds in the parent's
    ''' client coordinates, which match the form's MouseEventArgs; a child's own children are not
    ''' searched, so a point inside a container counts as a hit on the container.
    ''' </summary>
    Friend Sub HitTestControls(ByVal controls As System.Windows.Forms.Control.ControlCollection, ByVal mouseX As Integer, ByVal mouseY As Integer)
        For Each ctl As System.Windows.Forms.Control In controls
            If ctl.Visible Then
                ' Only the first visible control containing the point gets a tip, and with no hit
                ' the tip is hidden.
                If ctl.Bounds.Contains(mouseX, mouseY) Then
                    ShowControlImage(ctl)
                    Return
                End If
            End If
        Next
        HideControlImage()
    End Sub

    Friend Sub OnFormMouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        HitTestControls(Me.Controls, e.X, e.Y)
    End Sub

    Friend Sub OnLocationChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ' Only the normal window state is saved, so a minimized or maximized location never
        ' overwrites HelpBounds, and nothing is saved while the form is still loading.
        If IsFormShown AndAlso WindowState = System.Windows.Forms.FormWindowState.Normal Then
            WindowPositions.HelpBounds.Location = DesktopBounds.Location
        End If
    End Sub

    Friend Sub OnFormPaint(ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawHighlights(e.Graphics, CType(Sender, System.Windows.Forms.Control))
    End Sub

    Friend Sub OnFormMouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        HideControlImage()
    End Sub

    ''' <summary>
    ''' Any open tip is hidden and the shared ActiveForm reference is cleared, whether the form
    ''' closes through Cancel or another way.
    ''' </summary>
    Friend Sub OnFormClosing(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        HideControlImage()
        DeactivateHelper.SetActive(False)
        HelpState.ActiveForm = Nothing
    End Sub

    Friend Sub OnFormSizeChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    End Sub

    Friend Sub DrawHighlights(ByVal g As System.Drawing.Graphics, ByVal container As System.Windows.Forms.Control)
        ' Draws only controls that sit directly on the painted container; code 1 paints the focus
        ' mark and code 2 the hover mark, and each call is also given the focused control.
        If FocusedControl IsNot Nothing AndAlso FocusedControl.Parent Is container Then
            FocusPainter.Draw(1, g, FocusedControl, FocusedControl)
        End If
        If HoveredControl IsNot Nothing AndAlso HoveredControl.Parent Is container Then
            FocusPainter.Draw(2, g, HoveredControl, FocusedControl)
        End If
    End Sub

    Friend Sub OnFormActivated(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' OnFormLoad calls this directly once IsFormShown is set, and LoadState then turns later
        ' Activated events into no-ops. The saved location is applied last, after SetupForm has
        ' placed the form.
        If IsFormShown AndAlso LoadState = 0 Then
            LoadState = 1
            Me.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CancelButton.Select()
            DesktopLocation = WindowPositions.HelpBounds.Location
            Return
        End If
    End Sub

    Friend Sub ShowControlImage(ByVal ctl As System.Windows.Forms.Control)
        ' A control that matches none of the branches keeps the default index 0, and a disabled
        ' control adds 1 to pick the next image.
        Dim imageIndex As Integer
        If ctl Is OptionOne Then
            imageIndex = 0
        ElseIf ctl Is OptionTwo Then
            imageIndex = 2
        ElseIf ctl Is OptionThree Then
            imageIndex = 4
        ElseIf ctl Is OptionFour Then
            imageIndex = 6
        ElseIf ctl Is CancelButton Then
            imageIndex = 8
        End If
        If Not ctl.Enabled Then
            imageIndex += 1
        End If
        IconOverlay.Instance.ShowIcon(ctl, 1, False, 49, imageIndex)
    End Sub

    Friend Sub SetupForm()
        ' The designed size becomes the minimum first, because UpdateMaximumSize clamps against
        ' MinimumSize.
        MinimumSize = Size
        UpdateMaximumSize()
        BackColor = ColorScheme.FormBackColor
        ' KeyPreview lets OnFormKeyDown see keys before the focused control does.
        KeyPreview = True
        CancelButton.BackColor = MeasurementSet.ButtonBack
        ' Option buttons anchored to None keep a proportional position as their container resizes,
        ' ResultBox stretches on all sides, and CancelButton keeps its distance from the bottom
        ' edge.
        OptionsGroup.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        OptionOne.Anchor = System.Windows.Forms.AnchorStyles.None
        OptionTwo.Anchor = System.Windows.Forms.AnchorStyles.None
        OptionThree.Anchor = System.Windows.Forms.AnchorStyles.None
        OptionFour.Anchor = System.Windows.Forms.AnchorStyles.None
        ResultBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        CancelButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        ' The window starts flush against the left of the main window at the same top; a main
        ' window at left 900 with this form 300 wide gives X = 600.
        WindowPositions.HelpBounds.Location = New System.Drawing.Point(TimingState.MainBounds.Left - Me.Width, TimingState.MainBounds.Top)
        NameUtils.PlaceForm(2, 4, Me, WindowPositions.HelpBounds)
        ' Each set flag checks its option, and while IsSelectionActive is True each check that
        ' changes a button raises OnOptionChecked and loads that option's RTF, so with several
        ' flags set the last change applied decides what ResultBox shows.
        If FileTypeExtensions.FileExtensions Then
            OptionOne.Checked = True
        End If
        If TopicTwoState.Selected Then
            OptionTwo.Checked = True
        End If
        If BitmapCache.Selected Then
            OptionThree.Checked = True
        End If
        If TopicFourState.Selected Then
            OptionFour.Checked = True
        End If
    End Sub

    Friend Sub HideControlImage()
        IconOverlay.Instance.HideIcon()
    End Sub

    Friend Sub OnFormLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays disabled with a wait cursor until OnFormActivated enables it again.
        Me.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        IsSelectionActive = True
        ' HostForm points at this form only for the duration of the Pause call and is cleared
        ' before setup continues.
        SecureStreamState.HostForm = Me
        ThreadHelper.Pause(5)
        SecureStreamState.HostForm = Nothing
        SetupForm()
        ' IsFormShown must be True before this call, or OnFormActivated does nothing and the form
        ' stays disabled.
        IsFormShown = True
        OnFormActivated(Nothing, New System.EventArgs())
    End Sub

    Friend Sub OnFormDeactivate(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        DeactivateHelper.SetActive(False)
    End Sub

    Friend Sub OnFormKeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' The security monitor sees each KeyDown first, and a key it marks handled ends the
        ' handler.
        MonitorKeyboardForSecurity.Instance.TestKeyForWindowsSecurity(e)
        If e.Handled Then
            Return
        End If
    End Sub

End Class
