Partial Friend Class PagedToolbarForm
    Inherits Form

    Friend Sub UpdatePageScrollBar()
        Dim xcont As Integer
        Dim scrHt, horzmax, horzvis As Integer
        scrHt = ContentPanel.ClientRectangle.Height
        If pageCount = 0 Then
            xcont = 0
            horzmax = 0
        End If
        If pageCount > 0 Then
            xcont = 0
            horzmax = pageCount * rowHeight - (scrHt \ rowHeight) * rowHeight
            ' When every row fits in the page there is nothing to scroll, so a negative range is
            ' held at zero.
            If horzmax < xcont Then horzmax = xcont
        End If
        horzvis = (ContentPanel.ClientRectangle.Height \ rowHeight) * rowHeight
        If horzvis < rowHeight Then horzvis = rowHeight
        ' This runs after the row-height floor and wins over it. With no rows horzmax is 0, so
        ' horzvis becomes 1 and Maximum 0, leaving the bar with no travel.
        If horzvis > horzmax - xcont + 1 Then horzvis = horzmax - xcont + 1

        With PrimaryScrollBar
            .Minimum = xcont
            ' Maximum is horzmax + horzvis - 1 so the highest value a user can scroll to, Maximum
            ' - LargeChange + 1, equals horzmax. With horzmax 120 and horzvis 80, Maximum is 199
            ' and the top reachable value is 120.
            .Maximum = horzmax + horzvis - 1
            .SmallChange = rowHeight
            .LargeChange = horzvis
        End With
        With PrimaryScrollBar
            ' When rows are removed or the page grows taller, the old Value can lie past the new
            ' reachable top, so it is pulled back to Maximum - LargeChange + 1.
            If .Value > .Maximum - .LargeChange + 1 Then .Value = .Maximum - .LargeChange + 1
        End With
    End Sub

    Friend Sub SecondaryScrollBar_Scroll(ByVal Sender As Object, ByVal e As ScrollEventArgs) Handles SecondaryScrollBar.Scroll
        DeactivateHelper.SetActive(True)
        ' Only a real value change scrolls, so repeated events at the same position do nothing.
        If e.NewValue <> SecondaryScrollBar.Value Then
            SecondaryScrollBar.Value = e.NewValue
            ScrollSecondaryTo(SecondaryScrollBar.Value)
        End If
    End Sub

    Friend Sub DrawLayerLabel(ByVal lay As Integer, ByVal idx As Color, ByVal bounds As Rectangle)
        Dim sLayer As String
        Dim layReg As Integer
        Dim layPy As Integer
        ' The row position is mapped through layerOrder before the name lookup, so display order
        ' can differ from name order.
        layReg = layerOrder(lay)
        sLayer = ClipRegionHelpers.LayerNames(layReg)
        layPy = SizeTable.FontSizes(zoomIndex)
        TextDrawing.DrawStyledText(pageGraphics, sLayer, 1, layPy, 0, idx, bounds, StringAlignment.Near, StringAlignment.Center, StringFormatFlags.NoWrap, StringTrimming.EllipsisCharacter)
    End Sub

    Friend Sub PrimaryScrollBar_KeyDown(ByVal Sender As Object, ByVal e As KeyEventArgs) Handles PrimaryScrollBar.KeyDown
        Dim bMod As Boolean
        Select Case e.KeyCode
            ' Navigation keys go to MoveSelection only in layer or object move mode. In other
            ' modes they are not marked handled.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                bMod = True
        End Select
        If bMod = True Then
            If LayerMode.IsActive Then
                HandleNavigationKey(e.KeyCode)
                e.Handled = True
            End If
            If BitmapCache.ObjectMoveActive Then
                HandleNavigationKey(e.KeyCode)
                e.Handled = True
            End If
        End If

        If e.KeyCode = Keys.Enter Then
            If LayerMode.IsActive Then
                CommitLayerMove()
                e.Handled = True
            End If
            If BitmapCache.ObjectMoveActive Then
                CommitObjectMove(True)
                e.Handled = True
            End If
        End If
    End Sub

    Friend Sub ProcessFormKeyDown(ByVal Sender As Object, ByVal e As KeyEventArgs)
        MonitorKeyboardForSecurity.Instance.TestKeyForWindowsSecurity(e)
        ' Shortcuts get the key first, and a handled shortcut stops all further processing here.
        If e.Handled Then Exit Sub
        Dim KeyCode As Keys = e.KeyCode
        If focusTracker IsNot Nothing Then
            If focusedControl.GetType Is GetType(ToolBar) AndAlso KeyCode = Keys.Enter Then
                Activate()
                focusedControl.Select()
            End If
        End If

        If focusedControl Is ThirdButton Then
            If KeyCode = Keys.Enter Then
                ThirdButton.PerformClick()
                e.Handled = True
            End If
        End If
        If focusedControl Is FourthButton Then
            If KeyCode = Keys.Enter Then
                FourthButton.PerformClick()
                e.Handled = True
            End If
        End If
        ' B sends the browser home, whichever control has focus, while the browser exists.
        If e.KeyCode = Keys.B Then
            If frmWebBrowser.WebBrowser1 IsNot Nothing Then frmWebBrowser.WebBrowser1.GoHome()
        End If
    End Sub

    Friend Sub ToolBar_KeyDown(ByVal Sender As Object, ByVal e As KeyEventArgs) Handles MainToolBar.KeyDown, SecondaryToolBar.KeyDown, ThirdToolBar.KeyDown, FourthToolBar.KeyDown
        DeactivateHelper.SetActive(False)
        Dim toolb As ToolBar = CType(Sender, ToolBar)
        If e.KeyCode = Keys.Enter Then
            If toolb Is SecondaryToolBar Then
                If SecondaryToolBarButton.Pushed = False Then
                    SecondaryToolBarButton.Pushed = True
                    ' The False argument marks the mode being entered. Nothing happens if the
                    ' button is already pushed, so pressing Enter twice does not re-enter the
                    ' mode.
                    SetModeItems(False, True, True, True)
                    AppWindowActions.ShowMainWindow(True, True)
                End If
            End If
            If toolb Is MainToolBar Then
                If MainToolBarButton.Pushed = False Then
                    MainToolBarButton.Pushed = True
                    SetModeItems(True, False, True, True)
                    AudioUtilities.EnterLayoutMode(True, True)
                End If
            End If
            If toolb Is thirdToolBar Then
                If ThirdToolBarButton.Pushed = False Then
                    ThirdToolBarButton.Pushed = True
                    SetModeItems(True, True, False, True)
                    ObjectMoveActions.SetMode(True, True)
                End If
            End If
            If toolb Is fourthToolBar Then
                If FourthToolBarButton.Pushed = False Then
                    FourthToolBarButton.Pushed = True
                    SetModeItems(True, True, True, False)
                    HandToolActions.SetMode(True, True)
                End If
            End If
            e.Handled = True
        End If
    End Sub

    Friend Sub ShowRowInfo(ByVal rowIndex As Integer, ByVal mouseX As Integer, ByVal mouseY As Integer)
        If HoverState.Suppressed Then
            ' Ticks count 100 ns units, so dividing by 10000 gives milliseconds. Within 100 ms of
            ' the last click the hover stays suppressed; 500000 ticks is 50 ms and exits here.
            If (Now.Ticks - ClickTimer.LastTicks) \ 10000 < 100 Then Exit Sub
            HoverState.Suppressed = False
        End If
        rowText = ClipRegionHelpers.RowTexts(rowIndex)
        rowLink = ClipRegionHelpers.RowLinks(rowIndex)
        ' An empty row text shows no tip. The hand cursor depends only on the link and layer mode.
        If rowText.Length > 0 Then
            ShowRowText()
            PositionRowTip()
        End If
        If LayerMode.IsActive Then
            If rowLink.Length > 0 Then Cursor = Cursors.Hand
        End If
    End Sub

    Friend Sub ResetIndex(ByRef index As Integer)
        index = -1
    End Sub

    Friend Sub DrawPage()
        pageGraphics.Clear(PageColors.Background)
        ' In this state the page is cleared to the background and no rows are drawn.
        If FileTypeExtensions.FileExtensions Then Exit Sub
        Dim ixTop, ixBtm As Integer
        Dim crText As Color
        Dim crLyr As Color
        Dim RctLyr As Rectangle
        Dim tops, ixTmp As Integer
        Dim ixStartSelObjMove As Integer
        tops = PrimaryScrollBar.Value
        ixBtm = PrimaryScrollBar.Value + ContentPanel.ClientRectangle.Height - 1
        ' Rows are 1-based. With Value 45, rowHeight 20 and a page 100 high, rows 3 to 8 are
        ' drawn, and the first starts at (3 - 1) * 20 - 45 = -5, partly above the page.
        ixTop = tops \ rowHeight + 1
        ixBtm = ixBtm \ rowHeight + 1
        ' The last partly visible row can lie past the real rows, so it is capped at pageCount.
        If ixBtm > pageCount Then ixBtm = pageCount
        ' The selection start stays 0 unless layer or object move mode sets it to -1. In hand tool
        ' mode AdjustIndex then receives it by reference and may change it again.
        If LayerMode.IsActive Then
            ixStartSelObjMove = -1
        End If
        If BitmapCache.ObjectMoveActive Then
            ixStartSelObjMove = -1
        End If
        If HandToolMode.IsActive Then
            TimingState.Hand.AdjustIndex(ixStartSelObjMove)
        End If
        ixTmp = (ixTop - 1) * rowHeight - PrimaryScrollBar.Value
        RctLyr = New Rectangle(0, 0, listWidth, rowHeight)
        RctLyr.Offset(0, ixTmp)
        Dim j As Integer
        For j = ixTop To ixBtm
            GetRowColors(j, ixStartSelObjMove, crLyr, crText)
            FillRow(crLyr, RctLyr)
            DrawLayerLabel(j, crText, RctLyr)
            DrawRowBorder(RctLyr)
            If BitmapCache.ObjectMoveActive AndAlso ClipRegionHelpers.ShowMarker Then
                DrawMarker()
            End If
            RctLyr.Offset(0, rowHeight)
        Next j
    End Sub

    Friend Sub RefreshModeLabels()
        Dim bMode As Boolean = FileTypeExtensions.FileExtensions
        Dim ix As Integer

        LookupImageIndex(ClipRegionHelpers.PointerImageName, ix)
        SetCaptionImage(ix, bMode, FirstCaptionLabel)
        bMode = LayerMode.IsActive
        LookupImageIndex(ClipRegionHelpers.LayerImageName, ix)
        SetCaptionImage(ix, bMode, SecondCaptionLabel)
        PaintLabelB.Invalidate()
        bMode = BitmapCache.ObjectMoveActive
        LookupImageIndex(ClipRegionHelpers.ObjectImageName, ix)
        SetCaptionImage(ix, bMode, ThirdCaptionLabel)
        PaintLabelC.Invalidate()
        bMode = HandToolMode.IsActive
        LookupImageIndex(ClipRegionHelpers.HandImageName, ix)
        SetCaptionImage(ix, bMode, FourthCaptionLabel)
        PaintLabelD.Invalidate()
        PaintLabelA.Invalidate()
        PaintLabelB.Invalidate()
        PaintLabelC.Invalidate()
        PaintLabelD.Invalidate()
    End Sub

    ''' <summary>
    ''' The caption images are keyed by name in ColorBuffers.CaptionImage. A name not there gives -1.
    ''' </summary>
    Friend Sub LookupImageIndex(ByVal imageName As String, ByRef index As Integer)
        index = ColorBuffers.CaptionImage.Images.IndexOfKey(imageName)
    End Sub

    ''' <summary>
    ''' The image after a mode's caption image is its active one, as a toggle button's pushed image
    ''' follows its normal one. -1 clears the caption.
    ''' </summary>
    Friend Sub SetCaptionImage(ByVal index As Integer, ByVal active As Boolean, ByVal caption As Label)
        If index = -1 Then
            caption.Image = Nothing
            Exit Sub
        End If
        If active Then index += 1
        caption.Image = ColorBuffers.CaptionImage.Images(index)
    End Sub

    Friend Sub DisposeGraphics()
        ' Setting each field to Nothing makes repeated calls skip objects already released.
        If pageGraphics IsNot Nothing Then pageGraphics.Dispose() : pageGraphics = Nothing
        If previewImage IsNot Nothing Then previewImage.Dispose() : previewImage = Nothing
    End Sub

    Friend Sub ReplacePrimaryButton()
        Dim RefPoint As Point
        replacementControl = New ActionControl
        replacementControl.Visible = False
        replacementControl.Parent = Me
        With FourthButton
            RefPoint.X = .Bounds.Left + .Bounds.Width \ 2
            RefPoint.Y = .Bounds.Top + .Bounds.Height \ 2
        End With
        replacementControl.Bounds = New Rectangle(RefPoint, New Size(1, 1))
        replacementControl.Anchor = PrimaryButton.Anchor
        ' The new control takes the old button's Anchor and TabIndex, so resizing and tab order
        ' behave as before.
        replacementControl.TabIndex = PrimaryButton.TabIndex
        replacementControl.SendToBack()
        replacementControl.Visible = True
        ' PrimaryButton is Nothing from here on, and no later code may use it.
        PrimaryButton.Dispose()
        PrimaryButton = Nothing
    End Sub

    Friend Sub ClearPendingState()
    End Sub

    Friend Sub Control_GotFocus(ByVal Sender As Object, ByVal e As EventArgs) Handles MainToolBar.GotFocus, SecondaryToolBar.GotFocus, PrimaryScrollBar.GotFocus, SecondaryScrollBar.GotFocus, StatusLabel.GotFocus
        If isClosing = True Then Exit Sub
        ' Focus changes made during closing or a layer move or copy do not replace the tracked
        ' control.
        If bInLyrMoveOrCopy = True Then Exit Sub
        Dim contrl As Control
        contrl = CType(Sender, Control)
        ' A focused page scroll bar is recorded as the page host, so the page itself counts as
        ' focused.
        If contrl Is PrimaryScrollBar Then
            contrl = ContentPanel
        End If
        focusedControl = contrl
        HighlightHelper.UpdateHighlight(1, contrl, focusTracker, focusedControl)
        DeactivateHelper.SetActive(True)
        ' The status context is the form name and the control name joined by a hyphen.
        StatusHelper.SetContext(Me.Name & "-" & contrl.Name)
    End Sub

    Friend Sub UpdateRowHeight()
        Dim textHeight As Integer
        DglViewerHelpers.GetFontHeight(1, SizeTable.FontSizes(zoomIndex), 0, textHeight)
        ' Three pixels above and four below the text. A text height of 13 gives rows 20 high.
        rowHeight = 3 + textHeight + 4
    End Sub

    Friend Sub PrepareForm(ByVal Sender As Object, ByVal e As EventArgs)
        Enabled = False
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        bDoZoomSizeToolBar = True
        ' HostForm is set only for the duration of RunStep(5) and cleared right after.
        SecureStreamState.HostForm = Me
        ThreadHelper.Pause(5)
        SecureStreamState.HostForm = Nothing
        LoadLayers()
        BuildRows()
        InitGraphics()
        ReplacePrimaryButton()
        ApplyFonts()
        ConfigureControls()
        UpdateModeControls()
        savedCursor = Cursor
        ' HandleResize does nothing until isLoaded is True. It is set before the final layout call
        ' so that call can resize the header.
        isLoaded = True
        ' Control_GotFocus ignores focus changes until this flag is cleared.
        bInLyrMoveOrCopy = False
        HandleResize(Nothing, New EventArgs())
        ' Nothing else undoes the disabled form and wait cursor set at the start.
        Enabled = True
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Friend Sub DrawMarker()
        Dim newx As Integer
        newx = CInt(ClipRegionHelpers.MarkerScale * SizeTable.FontSizes(zoomIndex) - 32.0F)
        ' The left edge is clamped first and the right edge second. If listWidth is smaller
        ' than markerSize, the right clamp wins and newx goes negative.
        If newx < 0 Then newx = 0
        If newx + markerSize > listWidth Then newx = listWidth - markerSize
        ' MarkerRow is 1-based and is shifted by the scroll position, like the rows in DrawPage.
        Dim newy As Integer = (ClipRegionHelpers.MarkerRow - 1) * rowHeight - PrimaryScrollBar.Value
        newy = CInt(newy + ClipRegionHelpers.MarkerOffset * rowHeight - 16.0F)
        Dim RctBD As New Rectangle(newx, newy, markerSize, markerSize)
        Dim Img As Image = Nothing
        ' Each marker set reads its image index from a different source.
        If ClipRegionHelpers.UseFirstMarkerSet Then Img = ColorBuffers.Icons.PrimaryMarkers.Images(IndexTable.MarkerIndex)
        If Not ClipRegionHelpers.UseFirstMarkerSet Then Img = ColorBuffers.Icons.SecondaryMarkers.Images(ExportState.MarkerIndex)
        pageGraphics.DrawImage(Img, RctBD)
    End Sub

    Friend Sub Control_MouseEnter(ByVal Sender As Object, ByVal e As EventArgs) Handles MainToolBar.MouseEnter, SecondaryToolBar.MouseEnter, PrimaryScrollBar.MouseEnter, SecondaryScrollBar.MouseEnter, StatusLabel.MouseEnter
        Gui.ApplyPendingUpdates(True, True, True)
        ShowControlTip(CType(Sender, Control))
    End Sub

    Friend Sub UpdateModeControls()
        Dim bModals As Boolean
        ' Mode settings 41 to 44 control the secondary, main, third and fourth buttons, their
        ' captions and toolbars, in that order.
        bModals = ModeSettings.ModeEnabled(41)
        SecondaryToolBarButton.Enabled = bModals
        FirstCaptionLabel.Enabled = bModals
        bModals = ModeSettings.ModeEnabled(42)
        MainToolBarButton.Enabled = bModals
        SecondCaptionLabel.Enabled = bModals
        bModals = ModeSettings.ModeEnabled(43)
        ThirdToolBarButton.Enabled = bModals
        ThirdCaptionLabel.Enabled = bModals
        bModals = ModeSettings.ModeEnabled(44)
        FourthToolBarButton.Enabled = bModals
        FourthCaptionLabel.Enabled = bModals
        ContentPanel.Enabled = True
        PrimaryScrollBar.Enabled = True
        SecondaryScrollBar.Enabled = True
        StatusLabel.Enabled = True
        UpdateButtonImage(SecondaryToolBarButton, 0)
        UpdateButtonImage(MainToolBarButton, 3)
        UpdateButtonImage(ThirdToolBarButton, 6)
        UpdateButtonImage(FourthToolBarButton, 9)
        SecondaryToolBar.Enabled = ModeSettings.ModeEnabled(41)
        MainToolBar.Enabled = ModeSettings.ModeEnabled(42)
        thirdToolBar.Enabled = ModeSettings.ModeEnabled(43)
        fourthToolBar.Enabled = ModeSettings.ModeEnabled(44)
    End Sub

    Friend Sub HandleResize(ByVal Sender As Object, ByVal e As EventArgs)
        If isLoaded = True Then
            ClipRegionHelpers.PagedToolbarBounds.Size = DesktopBounds.Size
            ResizeControls()
        End If
    End Sub

    Friend Sub ToolBar_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles MainToolBar.MouseDown, SecondaryToolBar.MouseDown
        ' Selecting on mouse down gives the toolbar focus, which Control_GotFocus then tracks.
        CType(Sender, ToolBar).Select()
    End Sub

    Friend Sub StartRefreshTimer()
        If ClipRegionHelpers.RefreshDisabled Then Exit Sub
        ' At most one timer is created, and none while refresh is disabled.
        If RefreshTimer IsNot Nothing Then Exit Sub

        RefreshTimer = New System.Windows.Forms.Timer
        RefreshTimer.Interval = 300
        RefreshTimer.Enabled = True
    End Sub

    Friend Sub ToolBar_ButtonClick(ByVal Sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick, SecondaryToolBar.ButtonClick, ThirdToolBar.ButtonClick, FourthToolBar.ButtonClick
        DeactivateHelper.SetActive(False)
        CloseMenus()
        ' The hover image is restored before the mode changes, so the button does not keep its
        ' hover look.
        If hoveredButton IsNot Nothing Then
            UpdateButtonImage(hoveredButton, hoveredImageIndex) : hoveredButton = Nothing
        End If

        If e.Button Is SecondaryToolBarButton Then
            ' If the click leaves the button raised, it is pushed back and nothing else runs.
            ' Clicking the active mode's button therefore keeps that mode on instead of turning it
            ' off.
            If SecondaryToolBarButton.Pushed Then
                SetModeItems(False, True, True, True)
                AppWindowActions.ShowMainWindow(False, True)
            End If
            If SecondaryToolBarButton.Pushed = False Then
                SecondaryToolBarButton.Pushed = True
                Exit Sub
            End If
        End If

        If e.Button Is MainToolBarButton Then
            If MainToolBarButton.Pushed Then
                SetModeItems(True, False, True, True)
                AudioUtilities.EnterLayoutMode(False, True)
            End If
            If MainToolBarButton.Pushed = False Then
                MainToolBarButton.Pushed = True
                Exit Sub
            End If
        End If

        If e.Button Is ThirdToolBarButton Then
            If ThirdToolBarButton.Pushed Then
                SetModeItems(True, True, False, True)
                ObjectMoveActions.SetMode(False, True)
            End If
            If ThirdToolBarButton.Pushed = False Then
                ThirdToolBarButton.Pushed = True
                Exit Sub
            End If
        End If

        If e.Button Is FourthToolBarButton Then
            If FourthToolBarButton.Pushed Then
                SetModeItems(True, True, True, False)
                HandToolActions.SetMode(False, True)
            End If
            If FourthToolBarButton.Pushed = False Then
                FourthToolBarButton.Pushed = True
                Exit Sub
            End If
        End If
    End Sub

    Friend Sub SetModeItems(ByVal releaseSecondary As Boolean, ByVal releaseMain As Boolean, ByVal releaseThird As Boolean, ByVal releaseFourth As Boolean)
        ' The False argument marks the mode being entered; the other mode buttons are released.
        If releaseSecondary Then SecondaryToolBarButton.Pushed = False
        If releaseMain Then MainToolBarButton.Pushed = False
        If releaseThird Then ThirdToolBarButton.Pushed = False
        If releaseFourth Then FourthToolBarButton.Pushed = False
        UpdateButtonImage(SecondaryToolBarButton, 0)
        UpdateButtonImage(MainToolBarButton, 3)
        UpdateButtonImage(ThirdToolBarButton, 6)
        UpdateButtonImage(FourthToolBarButton, 9)
    End Sub

    Friend Sub InitGraphics()
        pageGraphics = ContentPanel.CreateGraphics()
    End Sub

    Friend Sub ComputeItemHeight()
        UpdateRowHeight()
        itemHeight = rowHeight
    End Sub

    Friend Sub FillRow(ByVal rowColor As Color, ByVal bounds As Rectangle)
        Dim rowBrush As New SolidBrush(rowColor)
        pageGraphics.FillRectangle(rowBrush, bounds)
        rowBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Rows are 1-based, as in DrawPage. A point below the last row gives -1.
    ''' </summary>
    Friend Sub HitTestItem(ByVal mouseX As Integer, ByVal mouseY As Integer, ByRef hitIndex As Integer)
        Dim row As Integer = (mouseY + PrimaryScrollBar.Value) \ itemHeight + 1
        hitIndex = -1
        If mouseY >= 0 AndAlso row <= pageCount Then hitIndex = row
    End Sub

    Friend Sub StartBlinking()
        ' The blink runs at the 300 ms step of the form's other timers.
        BlinkTimer.Interval = 300
        BlinkTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Closes every combo box list left dropped down on the program's open windows, before a mode
    ''' change redraws them.
    ''' </summary>
    Friend Sub CloseMenus()
        Dim pending As New Stack(Of Control)
        Dim ctl As Control
        For Each openForm As Form In Application.OpenForms
            pending.Push(openForm)
        Next
        Do While pending.Count > 0
            ctl = pending.Pop()
            If TypeOf ctl Is ComboBox AndAlso DirectCast(ctl, ComboBox).DroppedDown Then DirectCast(ctl, ComboBox).DroppedDown = False
            For Each child As Control In ctl.Controls
                pending.Push(child)
            Next
        Loop
    End Sub

    ''' <summary>
    ''' The hover panel's text and the row tip take the rows' font: Arial at the size of the
    ''' current zoom step.
    ''' </summary>
    Friend Sub ApplyFonts()
        Dim textFont As New Font("Arial", SizeTable.FontSizes(ClipRegionHelpers.ZoomIndex))
        InfoLabel.Font = textFont
        SecondPanel.Font = textFont
        PlainLabel.Font = textFont
    End Sub

    ''' <summary>
    ''' One row a layer, the top layer first: layers are painted from 0 up to LayerCount, so row 1
    ''' shows layer LayerCount and the last row layer 0.
    ''' </summary>
    Friend Sub LoadLayers()
        Dim row As Integer
        ReDim LayerOrder(ClipRegionHelpers.LayerCount + 1)
        For row = 1 To ClipRegionHelpers.LayerCount + 1
            LayerOrder(row) = ClipRegionHelpers.LayerCount + 1 - row
        Next row
    End Sub

    ''' <summary>
    ''' The page has a row for each entry of LayerOrder; a row's item id is its layer.
    ''' </summary>
    Friend Sub BuildRows()
        Dim row As Integer
        pageCount = UBound(LayerOrder)
        ReDim ClipRegionHelpers.ItemIds(pageCount)
        For row = 1 To pageCount
            ClipRegionHelpers.ItemIds(row) = LayerOrder(row)
        Next row
    End Sub

    ''' <summary>
    ''' The scroll bars and the status label form a column at the page's right edge: the status
    ''' label at the bottom, the secondary bar above it and the primary bar over the rest. The rows
    ''' fill the width left of the column.
    ''' </summary>
    Friend Sub ResizeControls()
        Dim area As Rectangle = ContentPanel.ClientRectangle
        Dim columnLeft As Integer = area.Right - SmallExtent
        StatusLabel.SetBounds(columnLeft, area.Bottom - StatusLabelSize, SmallExtent, StatusLabelSize)
        SecondaryScrollBar.SetBounds(columnLeft, StatusLabel.Top - SecondaryScrollBar.Height, SmallExtent, SecondaryScrollBar.Height)
        PrimaryScrollBar.SetBounds(columnLeft, area.Top, SmallExtent, SecondaryScrollBar.Top - area.Top)
        listWidth = columnLeft
        UpdatePageScrollBar()
    End Sub

    ''' <summary>
    ''' The selected row and the row a move starts from show in the system's highlight colours,
    ''' other rows in their layer's colour with the theme's text colour.
    ''' </summary>
    Friend Sub GetRowColors(ByVal row As Integer, ByVal moveStartRow As Integer, ByRef rowBack As Color, ByRef rowFore As Color)
        If row = SelectedRow OrElse row = moveStartRow Then
            rowBack = SystemColors.Highlight
            rowFore = SystemColors.HighlightText
        Else
            rowBack = ClipRegionHelpers.LayerColors(LayerOrder(row))
            rowFore = ThemeColors.TextColor
        End If
    End Sub

    ''' <summary>
    ''' The outline lies inside the row's bounds, so neighbouring rows do not draw over each other.
    ''' </summary>
    Friend Sub DrawRowBorder(ByVal bounds As Rectangle)
        pageGraphics.DrawRectangle(SystemPens.ControlDark, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
    End Sub

    ''' <summary>
    ''' -1 when no row is selected.
    ''' </summary>
    Friend Sub GetSelectedIndex(ByRef index As Integer)
        index = SelectedRow
    End Sub

    ''' <summary>
    ''' Selects the row holding itemId and scrolls it into view; with selected False the selection
    ''' is cleared. keepScroll leaves the scroll position as it is, deferDraw leaves the redraw to
    ''' the caller. An id no row holds leaves nothing selected.
    ''' </summary>
    Friend Sub SelectItem(ByVal selected As Boolean, ByVal itemId As Integer, ByVal keepScroll As Boolean, ByVal deferDraw As Boolean)
        Dim row As Integer
        SelectedRow = -1
        If selected Then
            For row = 1 To pageCount
                If ClipRegionHelpers.ItemIds(row) = itemId Then
                    SelectedRow = row
                    Exit For
                End If
            Next row
            If Not keepScroll AndAlso SelectedRow <> -1 Then ScrollToItem(itemId)
        End If
        If Not deferDraw Then DrawPage()
    End Sub

    ''' <summary>
    ''' The secondary bar picks the zoom step of the row text; the row height, the page's scroll
    ''' range and the page follow it. A step past the end of the size table takes the last size.
    ''' </summary>
    Friend Sub ScrollSecondaryTo(ByVal zoomStep As Integer)
        If zoomStep > UBound(SizeTable.FontSizes) Then zoomStep = UBound(SizeTable.FontSizes)
        ClipRegionHelpers.ZoomIndex = zoomStep
        ComputeItemHeight()
        UpdatePageScrollBar()
        DrawPage()
    End Sub

    ''' <summary>
    ''' The row's tip is PlainLabel, in the hover panel.
    ''' </summary>
    Friend Sub ShowRowText()
        PlainLabel.Text = rowText
        PlainLabel.Visible = True
        PlainLabel.BringToFront()
    End Sub

    ''' <summary>
    ''' The tip sits at the hover panel's top right corner.
    ''' </summary>
    Friend Sub PositionRowTip()
        PlainLabel.Location = New Point(SecondPanel.ClientSize.Width - PlainLabel.Width, 0)
    End Sub

    ''' <summary>
    ''' Moves the active layer's row to the selected row; the rows between shift by one and the
    ''' item ids follow. Without a selection, or with the active layer in no row, nothing moves.
    ''' </summary>
    Friend Sub CommitLayerMove()
        Dim fromRow As Integer
        Dim row As Integer
        Dim movedLayer As Integer
        If SelectedRow = -1 Then Exit Sub
        For row = 1 To pageCount
            If LayerOrder(row) = DrawingSettings.ActiveLayer Then fromRow = row
        Next row
        If fromRow = 0 Then Exit Sub
        movedLayer = LayerOrder(fromRow)
        If fromRow < SelectedRow Then Array.Copy(LayerOrder, fromRow + 1, LayerOrder, fromRow, SelectedRow - fromRow)
        If fromRow > SelectedRow Then Array.Copy(LayerOrder, SelectedRow, LayerOrder, SelectedRow + 1, fromRow - SelectedRow)
        LayerOrder(SelectedRow) = movedLayer
        BuildRows()
        DrawPage()
    End Sub

    ''' <summary>
    ''' The moved object takes the selected row's layer, and its marker that row. Without a
    ''' selection nothing moves.
    ''' </summary>
    Friend Sub CommitObjectMove(ByVal redraw As Boolean)
        If SelectedRow = -1 Then Exit Sub
        ClipRegionHelpers.MarkerRow = SelectedRow
        ExportState.CurrentLayer = LayerOrder(SelectedRow)
        If redraw Then DrawPage()
    End Sub

    ''' <summary>
    ''' The hover panel shows the control's picture, drawn into HoverLabelC by DrawPreviewImage: for
    ''' a mode toolbar the image its button shows now. Other controls show none.
    ''' </summary>
    Friend Sub ShowControlTip(ByVal ctl As Control)
        ClearControlHover()
        If TypeOf ctl Is ToolBar Then
            With DirectCast(ctl, ToolBar)
                previewImage = .ImageList.Images(.Buttons(0).ImageIndex)
            End With
        End If
        HoverLabelC.Invalidate()
    End Sub
End Class
