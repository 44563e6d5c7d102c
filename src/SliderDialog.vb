Friend Class SliderDialog

    Friend _sliderEnabled As Boolean = False
    Friend _initialized As Boolean = False
    Friend _maxValue As Integer
    Friend _handleScrollChanges As Boolean
    Friend _activationState As Integer = 0
    Friend _minValue As Integer
    Friend SettingKind As Integer
    Friend _focusedControl As System.Windows.Forms.Control
    Friend _originalValue As Integer
    Friend _currentValue As Integer
    Friend _hoveredControl As System.Windows.Forms.Control

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub OnControlLostFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.LostFocus, CancelButton.LostFocus, ValueScrollBar.LostFocus, ValueLabel.LostFocus
        Dim control As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        _focusedControl = Nothing
        HighlightHelper.UpdateHighlight(2, control, _hoveredControl, _focusedControl)
        IconOverlay.Instance.HideIcon()
    End Sub

    Friend Sub DrawFocusMarks(ByVal g As System.Drawing.Graphics, ByVal target As System.Windows.Forms.Control)
        If _focusedControl IsNot Nothing AndAlso _focusedControl.Parent Is target Then
            FocusPainter.Draw(1, g, _focusedControl, _focusedControl)
        End If
        If _hoveredControl IsNot Nothing AndAlso _hoveredControl.Parent Is target Then
            FocusPainter.Draw(2, g, _hoveredControl, _focusedControl)
        End If
    End Sub

    Friend Sub ResetHoverImage()
        IconOverlay.Instance.HideIcon()
    End Sub

    Friend Sub HighlightControlAt(ByVal controls As System.Windows.Forms.Control.ControlCollection, ByVal mouseX As Integer, ByVal mouseY As Integer)
        For Each control As System.Windows.Forms.Control In controls
            If control.Visible Then
                If control.Bounds.Contains(mouseX, mouseY) Then
                    ShowControlImage(control)
                    Exit Sub
                End If
            End If
        Next
        ResetHoverImage()
    End Sub

    Friend Sub OnOkClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Friend Sub OnControlMouseEnterImage(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.MouseEnter, CancelButton.MouseEnter, ValueScrollBar.MouseEnter, ValueLabel.MouseEnter
        ShowControlImage(CType(Sender, System.Windows.Forms.Control))
    End Sub

    Friend Sub OnFormLocationChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If _sliderEnabled AndAlso WindowState = System.Windows.Forms.FormWindowState.Normal Then
            AudioInterop.SliderAnchor.Location = DesktopBounds.Location
        End If
    End Sub

    Friend Sub ApplyValue()
        If SettingKind = 1 Then
            PreviewSettings.Instance.ApplySliderValue(_currentValue)
        End If
        If SettingKind = 2 Then
            ZoomSettings.Instance.ApplySliderValue(_currentValue)
        End If
        If SettingKind = 3 Then
            ArchiveSettings.Instance.ApplySliderValue(_currentValue)
        End If
        If SettingKind = 4 Then
            QualitySettings.Instance.ApplySliderValue(_currentValue)
        End If
        If SettingKind = 5 Then
            PayloadTables.Instance.ApplySliderValue(_currentValue)
        End If
        If SettingKind = 6 Then
            ContrastSettings.Instance.ApplySliderValue(_currentValue)
        End If
    End Sub

    Friend Sub OnScrollValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles ValueScrollBar.ValueChanged
        If _initialized AndAlso _handleScrollChanges Then
            _currentValue = ValueScrollBar.Value
            RefreshSlider()
        End If
    End Sub

    Friend Sub ConfigureScrollBar()
        Dim largeChange As Integer = (_maxValue - _minValue) \ 20
        If largeChange < 2 Then
            largeChange = 2
        End If
        _handleScrollChanges = False
        ValueScrollBar.Minimum = _minValue
        ValueScrollBar.Maximum = _maxValue + largeChange - 1
        _handleScrollChanges = True
        ValueScrollBar.SmallChange = 1
        ValueScrollBar.LargeChange = largeChange
    End Sub

    Friend Sub UpdateValueLabel()
        ValueLabel.Text = SliderValues.Labels(_currentValue)
        ValueLabel.Update()
    End Sub

    Friend Sub OnFormLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        _initialized = True
        SecureStreamState.HostForm = Me
        ThreadHelper.Pause(5)
        SecureStreamState.HostForm = Nothing
        FormRegistry.Preview = New PrintPreviewForm
        FormRegistry.Preview.Show()
        FormRegistry.Preview.SetOwnerForm(Me)
        StoreOriginalValue()
        InitializeSlider()
        _sliderEnabled = True
        OnFormActivated(Nothing, New System.EventArgs)
    End Sub

    Friend Sub ShowControlImage(ByVal target As System.Windows.Forms.Control)
        Dim imageIndex As Integer
        If target Is ValueLabel Then
            imageIndex = 0
        ElseIf target Is ValueScrollBar Then
            imageIndex = 2
        ElseIf target Is OkButton Then
            imageIndex = 4
        ElseIf target Is CancelButton Then
            imageIndex = 6
        End If
        If Not target.Enabled Then
            imageIndex += 1
        End If
        IconOverlay.Instance.ShowIcon(target, 1, False, 55, imageIndex)
    End Sub

    Friend Sub SyncScrollBar()
        _handleScrollChanges = False
        ValueScrollBar.Value = _currentValue
        _handleScrollChanges = True
    End Sub

    Friend Sub OnFormDeactivate(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        DeactivateHelper.SetActive(False)
    End Sub

    Friend Sub OnControlMouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.MouseLeave, CancelButton.MouseLeave, ValueScrollBar.MouseLeave, ValueLabel.MouseLeave
        Dim cursorPoint As System.Drawing.Point
        Dim control As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        If control.GetType().BaseType Is GetType(System.Windows.Forms.ScrollBar) Then
            cursorPoint = control.Parent.PointToClient(System.Windows.Forms.Cursor.Position)
            If control.Bounds.Contains(cursorPoint) Then
                Return
            End If
        End If
        _hoveredControl = Nothing
        HighlightHelper.UpdateHighlight(4, control, _hoveredControl, _focusedControl)
        HoverHelper.Clear()
    End Sub

    Friend Sub OnFormActivated(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        StatusHelper.UpdateStatus()
        If _sliderEnabled AndAlso _activationState = 0 Then
            _activationState = 1
            Me.Enabled = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            OkButton.Select()
            DesktopLocation = AudioInterop.SliderAnchor.Location
        End If
    End Sub

    Friend Sub OnFormMouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        HighlightControlAt(Me.Controls, e.X, e.Y)
    End Sub

    Friend Sub OnControlMouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.MouseEnter, CancelButton.MouseEnter, ValueScrollBar.MouseEnter, ValueLabel.MouseEnter
        Dim control As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        If control.GetType().BaseType Is GetType(System.Windows.Forms.ScrollBar) AndAlso control Is _hoveredControl Then
            Return
        End If
        _hoveredControl = control
        HighlightHelper.UpdateHighlight(3, control, _hoveredControl, _focusedControl)
        DeactivateHelper.SetActive(False)
        StatusHelper.UpdateStatus()
    End Sub

    Friend Sub OnControlMouseLeaveImage(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.MouseLeave, CancelButton.MouseLeave, ValueScrollBar.MouseLeave, ValueLabel.MouseLeave
        ResetHoverImage()
    End Sub

    Friend Sub RestoreOriginalValue()
        If SettingKind = 1 Then
            PreviewSettings.Instance.ApplySliderValue(_originalValue)
        End If
        If SettingKind = 2 Then
            ZoomSettings.Instance.ApplySliderValue(_originalValue)
        End If
        If SettingKind = 3 Then
            ArchiveSettings.Instance.ApplySliderValue(_originalValue)
        End If
        If SettingKind = 4 Then
            QualitySettings.Instance.ApplySliderValue(_originalValue)
        End If
        If SettingKind = 5 Then
            PayloadTables.Instance.ApplySliderValue(_originalValue)
        End If
        If SettingKind = 6 Then
            ContrastSettings.Instance.ApplySliderValue(_originalValue)
        End If
    End Sub

    Friend Sub InitializeSlider()
        BackColor = ColorScheme.FormBackColor
        OkButton.BackColor = PaletteBuffers.ShadowColor
        CancelButton.BackColor = ButtonColors.CancelBackColor
        NameUtils.PlaceForm(2, 2, Me, AudioInterop.SliderAnchor)
        Dim startValue As Integer
        If SettingKind = 1 Then
            startValue = PreviewSettings.Instance.SliderValue
        End If
        If SettingKind = 2 Then
            startValue = ZoomSettings.Instance.SliderValue
        End If
        If SettingKind = 3 Then
            startValue = ArchiveSettings.Instance.SliderValue
        End If
        If SettingKind = 4 Then
            startValue = QualitySettings.Instance.SliderValue
        End If
        If SettingKind = 5 Then
            startValue = PayloadTables.Instance.SliderValue
        End If
        If SettingKind = 6 Then
            startValue = ContrastSettings.Instance.SliderValue
        End If
        _minValue = 0
        _maxValue = 16
        _currentValue = startValue
        ConfigureScrollBar()
        RefreshSlider()
    End Sub

    Friend Sub OnCancelButtonClick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Friend Sub OnFormMouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ResetHoverImage()
    End Sub

    Friend Sub OnControlGotFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.GotFocus, CancelButton.GotFocus, ValueScrollBar.GotFocus, ValueLabel.GotFocus
        Dim control As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        _focusedControl = control
        HighlightHelper.UpdateHighlight(1, control, _hoveredControl, _focusedControl)
        DeactivateHelper.SetActive(False)
        StatusHelper.SetContext(Me.Name & "-" & control.Name)
    End Sub

    Friend Sub StoreOriginalValue()
        If SettingKind = 1 Then
            _originalValue = PreviewSettings.Instance.SliderValue
        End If
        If SettingKind = 2 Then
            _originalValue = ZoomSettings.Instance.SliderValue
        End If
        If SettingKind = 3 Then
            _originalValue = ArchiveSettings.Instance.SliderValue
        End If
        If SettingKind = 4 Then
            _originalValue = QualitySettings.Instance.SliderValue
        End If
        If SettingKind = 5 Then
            _originalValue = PayloadTables.Instance.SliderValue
        End If
        If SettingKind = 6 Then
            _originalValue = ContrastSettings.Instance.SliderValue
        End If
    End Sub

    Friend Sub OnFormPaint(ByVal Sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DrawFocusMarks(e.Graphics, CType(Sender, System.Windows.Forms.Control))
    End Sub

    Friend Sub RefreshSlider()
        SyncScrollBar()
        UpdateValueLabel()
        ApplyValue()
    End Sub

    Friend Sub OnFormClosing(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            RestoreOriginalValue()
        End If
        ResetHoverImage()
        DeactivateHelper.SetActive(False)
        Me.Visible = False
        Menu.Dispose()
        Menu = Nothing
        FormRegistry.Preview.Dispose()
        FormRegistry.Preview = Nothing
    End Sub
End Class
