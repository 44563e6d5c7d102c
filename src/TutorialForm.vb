' Runs a step-by-step guided tour laid over another form (ScreenHelper.TargetForm): each page
' rings one area of that form, shows a rich-text explanation beside it and offers Prev, Next and
' Cancel buttons. Load keeps the form disabled, SetupLayout styles and sizes the button panel,
' then opens page 0 through ShowPage. ShowPage re-reads the target's control areas
' (LoadStepRects), merges them into one rectangle per page (BuildStepRects), picks the page text,
' places the box (PositionContentBox) and clips this form and the Preview window around the
' target. Paint fills the ring, the one-time Activated pass enables the form, and the Prev and
' Next clicks change _pageIndex and call ShowPage again.
Partial Friend Class TutorialForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Current page, 0 to 10; it indexes _stepRects and selects both the page text and the box
    ''' placement. It stays in range only because UpdateButtons disables Prev on page 0 and Next on
    ''' the last page.
    ''' </summary>
    Friend _pageIndex As Integer
    Friend _frameRect As Rectangle
    Friend _pageRtf01 As String = "10f7c8e43f902"
    Friend _pageRtf02 As String
    Friend _calloutRect As Rectangle
    Friend _pageRtf03 As String
    Friend _pageRtf05 As String = "847a79cc1c5f"
    Friend _stepRect01 As Rectangle
    Friend _stepRect02 As Rectangle
    Friend _pageRtf04 As String = "c2c7ac9b4c7"
    Friend _stepRect03 As Rectangle
    Friend _pageRtf06 As String
    Friend _stepRect04 As Rectangle
    Friend _isLoading As Boolean = False
    Friend _pageRtf07 As String
    Friend _pageRtf08 As String
    Friend _pageRtf09 As String = "ebbb6b52"
    ''' <summary>
    ''' One target per page, in page order, rebuilt by BuildStepRects on every ShowPage; its length
    ''' minus one is the last page number used by the label and UpdateButtons.
    ''' </summary>
    Friend _stepRects() As Rectangle
    Friend _pageRtf10 As String
    Friend _stepRect05 As Rectangle
    Friend _stepRect06 As Rectangle
    Friend _pageRtf11 As String = "3b5c029132"
    Friend _stepRect07 As Rectangle
    Friend _stepRect08 As Rectangle
    Friend _stepRect09 As Rectangle
    Friend _pageRtf12 As String = "8d2296a35"
    ''' <summary>
    ''' Goes from 0 to 1 on the first Activated after Load, so the enabling in
    ''' TutorialForm_Activated runs once.
    ''' </summary>
    Friend _activationState As Integer = 0
    Friend _pageRtf13 As String = "48f270"
    Friend _pageRtf14 As String
    Friend _stepRect10 As Rectangle
    Friend _pageRtf15 As String = "da67936616"
    Friend _pageRtf16 As String
    Friend _stepRect11 As Rectangle
    Friend _stepRect12 As Rectangle
    Friend _pageRtf17 As String
    Friend _stepRect13 As Rectangle
    Friend _stepRect14 As Rectangle
    Friend _pageRtf18 As String = "0cac6b2fa1de"
    Friend _stepRect15 As Rectangle
    Friend _stepRect16 As Rectangle
    Friend _pageRtf19 As String = "e1a09fabc"
    Friend _pageRtf20 As String = "132a1416c8c4"
    Friend _pageRtf21 As String = "2184b830a3"
    Friend _stepRect17 As Rectangle
    Friend _pageRtf22 As String = "471493fe"
    Friend _stepRect18 As Rectangle
    Friend _stepRect19 As Rectangle
    Friend _stepRect20 As Rectangle
    Friend _stepRect21 As Rectangle
    Friend _stepRect22 As Rectangle
    Friend Const _maxVisibleSteps As Integer = 4
    Friend _pageRtf23 As String = "b81ea0"
    Friend _pageRtf24 As String = "629686a9c"
    Friend _stepRect23 As Rectangle
    Friend _stepRect24 As Rectangle
    ''' <summary>
    ''' Stays False until Load has laid out page 0, so Activated events raised earlier do nothing.
    ''' </summary>
    Friend _isShown As Boolean = False
    Friend _stepRect25 As Rectangle
    Friend _stepRect26 As Rectangle
    Friend _stepRect27 As Rectangle
    Friend _stepRect28 As Rectangle
    Friend _pageRtf25 As String
    Friend _pageRtf26 As String = "bd57c85734cf"
    Friend _pageRtf27 As String
    Friend _pageRtf28 As String
    Friend _stepRect29 As Rectangle
    Friend _stepRect30 As Rectangle
    Friend _pageRtf29 As String
    Friend _pageRtf30 As String
    Friend _stepRect31 As Rectangle
    Friend _pageRtf31 As String = "c529aa58b79"
    Friend _pageRtf32 As String = "915b1c0c73540b"
    Friend _stepRect32 As Rectangle
    Friend _stepRect33 As Rectangle
    Friend _pageRtf33 As String = "751998"
    Friend _pageRtf34 As String = "a82f0"

    ''' <summary>
    ''' Goes through screen coordinates to turn the control's Bounds, which are relative to its
    ''' parent, into this form's client coordinates; the result is right only when that parent is
    ''' the viewer's ContentPanel.
    ''' </summary>
    Friend Function MapControlToViewer(ByVal control As Control) As Rectangle
        Return RectangleToClient(ViewerHost.Viewer.ContentPanel.RectangleToScreen(control.Bounds))
    End Function

    Friend Sub TutorialForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays disabled with a wait cursor until the Activated handler, called at the
        ' end of Load, enables it.
        Enabled = False
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        _isLoading = True

        ' HostForm points at this form only while ThreadHelper.Pause(5) executes and is cleared
        ' right after.
        SecureStreamState.HostForm = Me
        ThreadHelper.Pause(5)
        SecureStreamState.HostForm = Nothing
        ' SetupLayout ends by showing page 0, so the regions and step rectangles exist before
        ' _isShown turns True.
        SetupLayout()
        _isShown = True

        ' Activated may already have fired during Load while _isShown was False and done nothing,
        ' so it is called here to run the one-time enabling.
        TutorialForm_Activated(Nothing, New System.EventArgs)
    End Sub

    Friend Sub TutorialForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
    End Sub

    Friend Sub TutorialForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    End Sub

    Friend Sub RefreshHighlight()
        ' Invalidating raises Paint, which redraws the ring for the current page.
        Invalidate()
    End Sub

    Friend Sub ShowPage()
        Dim rect As Rectangle
        Dim panelLeft As Integer
        Dim pageRtf As String
        ' Matching the target form's bounds must come before LoadStepRects, which converts the
        ' target's controls into this form's client coordinates.
        Bounds = ScreenHelper.TargetForm.Bounds
        Opacity = 1.0
        ' Both run on every page change, in this order, because BuildStepRects combines the fields
        ' LoadStepRects has just filled.
        LoadStepRects()
        BuildStepRects()
        rect = ScreenHelper.TargetForm.viewport.Bounds
        ' Centers the button panel over the viewport; for a viewport at Left 100 and Width 600
        ' with a 240-wide panel, this gives 100 + 180 = 280.
        panelLeft = rect.Left + (rect.Width - ButtonPanel.Width) \ 2
        rect = RectangleToClient(ScreenHelper.TargetForm.RectangleToScreen(ScreenHelper.TargetForm.viewport.Bounds))
        Dim pageRegion As System.Drawing.Region
        Dim shadeRegion As System.Drawing.Region
        ' The panel's top sits 4 pixels above the viewport's top, in this form's client
        ' coordinates.
        ButtonPanel.Location = New Point(panelLeft, rect.Top - 4)
        ButtonPanel.BringToFront()
        ' BuildStepRects read ButtonPanel.Bounds before the panel moved, so page 0's target is
        ' refreshed here with the new bounds.
        _stepRect22 = ButtonPanel.Bounds
        _stepRects(0) = _stepRect22
        ContentBox.Visible = False
        PageLabel.Visible = False
        ContentBox.ReadOnly = False
        ' Pages 2, 3 and 5 each have two texts chosen by TutorialMode.IsAlternate; an index with
        ' no branch leaves pageRtf Nothing.
        If _pageIndex = 0 Then
            pageRtf = _pageRtf17
        End If

        If _pageIndex = 1 Then
            pageRtf = _pageRtf25
        End If

        If _pageIndex = 2 Then

            If TutorialMode.IsAlternate = False Then
                pageRtf = _pageRtf06
            Else

                pageRtf = _pageRtf07
            End If
        End If

        If _pageIndex = 3 Then

            If TutorialMode.IsAlternate = False Then
                pageRtf = _pageRtf03
            Else

                pageRtf = _pageRtf29
            End If
        End If

        If _pageIndex = 4 Then
            pageRtf = _pageRtf10
        End If

        If _pageIndex = 5 Then

            If TutorialMode.IsAlternate = False Then
                pageRtf = _pageRtf27
            Else

                pageRtf = _pageRtf08
            End If
        End If

        If _pageIndex = 6 Then
            pageRtf = _pageRtf28
        End If

        If _pageIndex = 7 Then
            pageRtf = _pageRtf14
        End If
        If _pageIndex = 8 Then
            pageRtf = _pageRtf02
        End If
        If _pageIndex = 9 Then
            pageRtf = _pageRtf16
        End If
        If _pageIndex = 10 Then
            pageRtf = _pageRtf30
        End If
        ' A page whose text is not loaded shows an empty box (Mono refuses Rtf = Nothing).
        If pageRtf Is Nothing Then ContentBox.Clear() Else ContentBox.Rtf = pageRtf
        ContentBox.ReadOnly = True
        ' With 11 targets, page 3 shows "3 / 10".
        PageLabel.Text = _pageIndex.ToString & " / " & (_stepRects.Length - 1).ToString
        ' The box is placed first because the label below is anchored to its client bottom-right
        ' corner.
        PositionContentBox()
        With PageLabel
            ' Once parented to ContentBox, the label's Location is measured inside the box, so it
            ' lands in the box's bottom-right corner.
            .Parent = ContentBox
            .Location = New Point(ContentBox.ClientRectangle.Right - .Width, ContentBox.ClientRectangle.Bottom - .Height)
        End With
        ContentBox.Visible = True

        ' Page 0 never shows the page number.
        If _pageIndex > 0 Then PageLabel.Visible = True
        If pageRegion IsNot Nothing Then
            pageRegion.Dispose()
            pageRegion = Nothing
        End If
        ' The form's region keeps a 4-pixel ring around the target plus the box and the button
        ' panel; e.g. a target (50, 60, 100, 20) gives the ring (46, 56, 108, 28) minus the target
        ' itself, so the target shows through the hole.
        pageRegion = New System.Drawing.Region
        pageRegion.MakeEmpty()
        rect = _stepRects(_pageIndex)
        rect.Inflate(4, 4)
        pageRegion.Union(rect)
        pageRegion.Exclude(_stepRects(_pageIndex))
        pageRegion.Union(ContentBox.Bounds)
        pageRegion.Union(ButtonPanel.Bounds)
        Region = pageRegion
        ' The same target in the Preview window's coordinates; Preview keeps everything but that
        ' rectangle, so it shades all around the target.
        rect = PreviewWindows.Preview.RectangleToClient(RectangleToScreen(_stepRects(_pageIndex)))
        If shadeRegion IsNot Nothing Then
            shadeRegion.Dispose()
            shadeRegion = Nothing
        End If
        shadeRegion = New System.Drawing.Region
        shadeRegion.MakeInfinite()
        shadeRegion.Exclude(rect)
        PreviewWindows.Preview.Region = shadeRegion
        RefreshHighlight()
        UpdateButtons()
    End Sub

    Friend Sub TutorialForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim highlightRect As Rectangle
        Dim highlightBrush As System.Drawing.SolidBrush
        ' Page 0 draws its ring in HighlightColors.FirstPage and every later page in
        ' RenderOffset.HighlightColor.
        If _pageIndex = 0 Then
            highlightBrush = New System.Drawing.SolidBrush(HighlightColors.FirstPage)
        End If
        If _pageIndex > 0 Then
            highlightBrush = New System.Drawing.SolidBrush(RenderOffset.HighlightColor)
        End If
        ' Fills the whole inflated rectangle, but the form's region excludes its inner part and
        ' the box and panel lie outside it, so only the 4-pixel ring shows.
        highlightRect = _stepRects(_pageIndex)
        highlightRect.Inflate(4, 4)
        Using highlightRegion As New System.Drawing.Region(highlightRect)
            e.Graphics.FillRegion(highlightBrush, highlightRegion)
        End Using
        highlightBrush.Dispose()
        highlightBrush = Nothing
    End Sub

    ''' <summary>
    ''' Like MapControlToViewer, but for controls whose parent is the main view's ContentPanel.
    ''' </summary>
    Friend Function MapControlToMainView(ByVal control As Control) As Rectangle
        Return RectangleToClient(ProjectInfo.MainView.ContentPanel.RectangleToScreen(control.Bounds))
    End Function

    Friend Sub SetupLayout()
        BackColor = FormColors.Background
        ContentBox.BackColor = PanelColors.Background
        PageLabel.BackColor = PanelColors.Background
        PageLabel.BorderStyle = BorderStyle.None
        ButtonPanel.BackColor = PanelColors.Background
        PrevButton.BackColor = FileFormatInfo.PrevButtonColor
        NextButton.BackColor = ButtonColors.NextButtonColor
        CancelButton.BackColor = MeasurementSet.CancelButtonColor
        ' Non-client border width plus three buttons plus 24, i.e. four 6-pixel gaps; with a
        ' 2-pixel border and 75-pixel buttons this gives 251, and the Cancel button ends at 243,
        ' leaving 6 pixels before the client edge at 249.
        Dim panelWidth As Integer = ButtonPanel.Width - ButtonPanel.ClientRectangle.Width _
        + PrevButton.Width * 3 + 24
        ' Border height plus one button plus 12, leaving 6 pixels above and below the buttons.
        Dim panelHeight As Integer = ButtonPanel.Height - ButtonPanel.ClientRectangle.Height _
        + PrevButton.Height + 3 + 9
        With ButtonPanel
            .Size = New Size(panelWidth, panelHeight)
            PrevButton.Location = New Point(0 + 3 + 3, 0 + 3 + 3)
            NextButton.Location = New Point(PrevButton.Right + 3 + 3, 0 + 3 + 3)
            CancelButton.Location = New Point(NextButton.Right + 3 + 3, 0 + 3 + 3)
        End With

        ' Setup always starts the tour at the first page.
        _pageIndex = 0
        ShowPage()
    End Sub

    Friend Sub TutorialForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If _isShown = True AndAlso _activationState = 0 Then
            _activationState = 1
            Enabled = True
            System.Windows.Forms.Cursor.Current = Cursors.Default
            UpdateButtons()
            ' Cancel gets the focus rather than Prev or Next.
            CancelButton.Select()

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Moves one page; no bounds check is made here, since UpdateButtons disables a button at
    ''' either end.
    ''' </summary>
    Friend Sub NavButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrevButton.Click, NextButton.Click
        If sender Is PrevButton Then
            _pageIndex -= 1

        End If
        If sender Is NextButton Then
            _pageIndex += 1

        End If
        ' The Preview shade is denser on page 0 (0.8) than on later pages (0.4).
        If _pageIndex = 0 Then
            PreviewWindows.Preview.Opacity = 0.8

        End If
        If _pageIndex > 0 Then
            PreviewWindows.Preview.Opacity = 0.4

        End If
        ShowPage()
    End Sub

    Friend Sub TutorialForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

    Friend Sub TutorialForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Runs on every deactivation, not only the first.
        DeactivateHelper.SetActive(False)
    End Sub

    ''' <summary>
    ''' Places the box against the page's target with a 4-pixel gap matching the ring width; page 3
    ''' puts it above, e.g. a target top of 400 gives 400 - 4 - 179 = 217, so its bottom at 396
    ''' meets the ring. Pages 8 and 9 right-align it to the ring, e.g. Right 900 gives 904 - 445 =
    ''' 459. An index with no branch leaves all four values 0.
    ''' </summary>
    Friend Sub PositionContentBox()
        Dim boxLeft As Integer
        Dim boxTop As Integer
        Dim boxWidth As Integer
        Dim boxHeight As Integer
        If _pageIndex = 0 Then
            boxLeft = _stepRect22.Left - 4
            boxTop = _stepRect22.Bottom + 4
            ' Target width plus 8 makes the box exactly as wide as the ring on page 0.
            boxWidth = (_stepRect22.Width + 4) + 4
            boxHeight = 300
        End If
        If _pageIndex = 1 Then
            boxLeft = _stepRect32.Right + 4
            boxTop = _stepRect32.Top - 4
            boxWidth = 300
            boxHeight = 284
        End If
        If _pageIndex = 2 Then
            boxLeft = _stepRect12.Right + 4
            boxTop = _stepRect12.Top - 4
            boxWidth = 300
            boxHeight = (_stepRect12.Height + 4) + 4
        End If
        If _pageIndex = 3 Then
            boxLeft = _stepRect23.Left - 4
            boxTop = (_stepRect23.Top - 4) - 179
            boxWidth = (_stepRect23.Width + 4) + 4
            boxHeight = 179
        End If
        If _pageIndex = 4 Then
            boxLeft = _stepRect24.Right + 4
            boxTop = (_stepRect24.Top - 4) - 8
            boxWidth = 700
            boxHeight = ((_stepRect24.Height + 4) + 4) + 8
        End If
        If _pageIndex = 5 Then
            boxLeft = _stepRect06.Left - 4
            boxTop = _stepRect06.Bottom + 4
            boxWidth = 600
            boxHeight = 69
        End If
        If _pageIndex = 6 Then
            boxLeft = _stepRect15.Right + 4
            boxTop = _stepRect15.Top - 4
            boxWidth = 600
            boxHeight = 252
        End If
        If _pageIndex = 7 Then
            boxLeft = _stepRect25.Left - 4
            boxTop = _stepRect25.Bottom + 4
            boxWidth = 500
            boxHeight = 253
        End If
        If _pageIndex = 8 Then
            boxLeft = (_stepRect28.Right + 4) - 445
            boxTop = _stepRect28.Bottom + 4
            boxWidth = 445
            boxHeight = 141
        End If
        If _pageIndex = 9 Then
            boxLeft = (_stepRect11.Right + 4) - 445
            boxTop = _stepRect11.Bottom + 4
            boxWidth = 445
            boxHeight = 250
        End If
        If _pageIndex = 10 Then
            boxLeft = _stepRect17.Left - 4
            boxTop = _stepRect17.Bottom + 4
            boxWidth = 455
            boxHeight = 533
        End If
        ContentBox.Bounds = New System.Drawing.Rectangle(boxLeft, boxTop, boxWidth, boxHeight)
        ' Puts the caret back at the start of the new text.
        ContentBox.SelectionStart = 0

    End Sub

    Friend Sub UpdateButtons()
        ' Prev is off on page 0 and Next on the last page, which bounds _pageIndex for
        ' NavButton_Click.
        PrevButton.Enabled = _pageIndex > 0
        NextButton.Enabled = _pageIndex < _stepRects.Length - 1
        CancelButton.Enabled = True
        ' Disabled buttons take MapDocumentSettings.DisabledButtonColor; enabled ones get back the
        ' colors SetupLayout gave them.
        If PrevButton.Enabled = True Then
            PrevButton.BackColor = FileFormatInfo.PrevButtonColor
        Else
            PrevButton.BackColor = MapDocumentSettings.DisabledButtonColor
        End If
        If NextButton.Enabled = True Then
            NextButton.BackColor = ButtonColors.NextButtonColor
        Else
            NextButton.BackColor = MapDocumentSettings.DisabledButtonColor
        End If
    End Sub

    Friend Function MapControlToEditor(ByVal control As Control) As Rectangle
        Return RectangleToClient(EditorHost.Editor.ContentPanel.RectangleToScreen(control.Bounds))
    End Function

    ''' <summary>
    ''' Turns the raw control areas into one target per page; several pages union a group of
    ''' controls so one ring covers them all, and page 5 adds the frame to control 5 and grows the
    ''' result by 4 pixels.
    ''' </summary>
    Friend Sub BuildStepRects()
        _stepRect22 = ButtonPanel.Bounds

        _stepRect32 = _stepRect27

        _stepRect12 = _stepRect18
        _stepRect23 = _stepRect09

        _stepRect24 = _stepRect26

        _stepRect24 = System.Drawing.Rectangle.Union(_stepRect24, _stepRect16)
        _stepRect24 = System.Drawing.Rectangle.Union(_stepRect24, _stepRect30)
        _stepRect24 = System.Drawing.Rectangle.Union(_stepRect24, _stepRect07)
        _stepRect24 = System.Drawing.Rectangle.Union(_stepRect24, _stepRect10)

        _stepRect06 = System.Drawing.Rectangle.Union(_frameRect, _stepRect05)
        _stepRect06.Inflate(4, 4)

        _stepRect15 = System.Drawing.Rectangle.Union(_stepRect29, _calloutRect)

        _stepRect15 = System.Drawing.Rectangle.Union(_stepRect15, _stepRect03)
        _stepRect15 = System.Drawing.Rectangle.Union(_stepRect15, _stepRect04)
        _stepRect15 = System.Drawing.Rectangle.Union(_stepRect15, _stepRect21)

        _stepRect25 = System.Drawing.Rectangle.Union(_stepRect02, _stepRect14)

        _stepRect28 = _stepRect13
        _stepRect28 = System.Drawing.Rectangle.Union(_stepRect28, _stepRect08)

        _stepRect11 = _stepRect20
        _stepRect11 = System.Drawing.Rectangle.Union(_stepRect11, _stepRect01)

        _stepRect17 = _stepRect33

        ' The array order is the page order: element n is the target for _pageIndex n, and its 11
        ' entries set the page count.
        _stepRects = New System.Drawing.Rectangle() _
        {_stepRect22, _stepRect32, _stepRect12, _stepRect23, _stepRect24, _stepRect06, _stepRect15, _stepRect25, _stepRect28, _stepRect11, _stepRect17}

    End Sub

    ''' <summary>
    ''' The tour's targets are the target form's controls in its control order: step n is the n-th
    ''' control's area in this form's client coordinates, and a step past the last control stays
    ''' empty. The frame is the form's view area and the callout its footer bar. BuildStepRects
    ''' combines them into the pages' targets.
    ''' </summary>
    Friend Sub LoadStepRects()
        ' 34 slots, but the index is raised before each store, so slot 0 is never filled and the
        ' first control goes to slot 1.
        Dim targets(33) As Rectangle
        Dim index As Integer
        With ScreenHelper.TargetForm
            For Each target As Control In .Controls
                index += 1
                ' Controls after the 33rd are ignored.
                If index > 33 Then Exit For
                targets(index) = RectangleToClient(.RectangleToScreen(target.Bounds))
            Next
            _frameRect = RectangleToClient(.RectangleToScreen(.viewport.Bounds))
            _calloutRect = RectangleToClient(.RectangleToScreen(.FooterPanel.Bounds))
        End With
        _stepRect01 = targets(1)
        _stepRect02 = targets(2)
        _stepRect03 = targets(3)
        _stepRect04 = targets(4)
        _stepRect05 = targets(5)
        _stepRect07 = targets(7)
        _stepRect08 = targets(8)
        _stepRect09 = targets(9)
        _stepRect10 = targets(10)
        _stepRect13 = targets(13)
        _stepRect14 = targets(14)
        _stepRect16 = targets(16)
        _stepRect18 = targets(18)
        _stepRect20 = targets(20)
        _stepRect21 = targets(21)
        _stepRect26 = targets(26)
        _stepRect27 = targets(27)
        _stepRect29 = targets(29)
        _stepRect30 = targets(30)
        _stepRect33 = targets(33)
    End Sub

    Friend Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' The caller of a modal ShowDialog sees Cancel as the result.
        DialogResult = Windows.Forms.DialogResult.Cancel

        Close()

    End Sub
End Class
