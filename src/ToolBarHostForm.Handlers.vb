' Handles focus, keyboard, click and paint events for a form's many toolbars, its content tree and
' its panels. Each focus change records the control in m_LastFocused, which Form_KeyDown uses to
' reselect toolbars and PaintControl uses to frame it beside m_HoveredControl. Clicks, and Return
' on the mode toolbars, go to command dispatch, scrolling or view modes. ReleaseModeButtons keeps
' one of the four mode buttons pushed, and SetButtonImage picks each button's image from Enabled
' and Pushed. UpdateToolBarStates enables buttons and toolbars through
' EffectDefaults.CommandEnabled, then refreshes images. Tree helpers select, expand, search and
' clear ContentTree nodes, and several of them need a selected node.
Partial Friend Class ToolBarHostForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the newly focused control and updates the highlight, then gives focus back to the
    ''' tree and sets the status context. For ContentTree it returns early, skipping both steps,
    ''' when the last tracked key reports state 526 or the media player is playing.
    ''' </summary>
    Friend Sub Control_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrimaryToolBar.GotFocus, SecondaryToolBar.GotFocus, TertiaryToolBar.GotFocus, KeyboardToolBar.GotFocus, EditToolBar.GotFocus, ViewToolBar.GotFocus, FormatToolBar.GotFocus, TableToolBar.GotFocus, MediaToolBar.GotFocus, ReportToolBar.GotFocus, SwitchToolBar.GotFocus, LayoutToolBar.GotFocus, ContentTree.GotFocus
        Dim keyState As Integer
        Dim playState As WMPLib.WMPPlayState
        Dim focused As Control = CType(sender, Control)
        If focused Is ContentTree AndAlso ContentTree.Nodes.Count > 0 AndAlso ContentTree.SelectedNode IsNot Nothing Then
            ' When the tree gains focus, the selected node's background is repainted in the
            ' preview background colour.
            ContentTree.SelectedNode.BackColor = PreviewSettings2.BackgroundColor
        End If
        m_LastFocused = focused
        ' MainPanelFrame is stored as MainPanel, so the focus logic and PaintControl treat the
        ' frame and its panel as one control.
        If focused Is MainPanelFrame Then m_LastFocused = MainPanel
        HighlightHelper.UpdateHighlight(1, focused, m_HoveredControl, m_LastFocused)
        If focused Is ContentTree Then
            ' Int32.MinValue means no key has been tracked, so GetKeyState is queried only for a
            ' real key code.
            If KeyTracker.LastKeyCode <> Int32.MinValue Then
                User32Interop.GetKeyState(KeyTracker.LastKeyCode, keyState)
                If keyState = 526 Then Exit Sub
            End If
            If PlayerOptions.PlayerEnabled Then
                MediaPlayer.GetPlayState(playState)
                If playState = WMPLib.WMPPlayState.wmppsPlaying Then Exit Sub
            End If
        End If
        DeactivateHelper.SetFocusToTreeview(True)
        StatusHelper.SetContext(Me.Name & "-" & focused.Name)
    End Sub

    Friend Sub CollapseTree()
        ' BeginUpdate and EndUpdate suppress redrawing while the nodes change, so the tree
        ' repaints once at the end.
        ContentTree.BeginUpdate()
        ContentTree.CollapseAll()
        ContentTree.EndUpdate()
    End Sub

    Friend Sub Form_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        MonitorKeyboardForSecurity.Instance.TestKeyForWindowsSecurity(e)
        ' The security check runs first, and if it marks the key handled, every shortcut below is
        ' skipped.
        If e.Handled Then Exit Sub
        ' The GetType test matches only controls whose exact type is ToolBar, not derived types.
        ' On Return the form is activated before the control is reselected.
        If m_LastFocused IsNot Nothing AndAlso m_LastFocused.GetType Is GetType(System.Windows.Forms.ToolBar) AndAlso e.KeyCode = Keys.Return Then Me.Activate() : m_LastFocused.Select()
        ' For the scroll toolbars, only Up and Down trigger the reselect, leaving other keys to
        ' the shortcut below.
        If m_LastFocused Is ScrollUpToolBar OrElse m_LastFocused Is ScrollDownToolBar Then If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up Then Me.Activate() : m_LastFocused.Select()
        If e.KeyCode = Keys.B AndAlso frmWebBrowser.WebBrowser1 IsNot Nothing Then frmWebBrowser.WebBrowser1.GoHome()
    End Sub

    Friend Sub DrawBackBuffer(ByVal g As System.Drawing.Graphics)
        g.DrawImage(m_BackBufferImage, 0, 0)
    End Sub

    Friend Sub RefreshDisplay()
        WindowHelpers.RefreshLayout()
    End Sub

    Friend Sub Control_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        PaintControl(e.Graphics, CType(sender, Control))
    End Sub

    ''' <summary>
    ''' Frames, on the container being painted, the focused control and the one held in
    ''' m_HoveredControl, as HighlightHelper asks when focus moves.
    ''' </summary>
    Friend Sub PaintControl(ByVal g As System.Drawing.Graphics, ByVal container As Control)
        ' Only direct children of the container are framed, since the drawing uses the container's
        ' Graphics. Style 1 frames the focused control; style 2 frames the hovered one, and the
        ' focused control is passed along with it.
        If m_LastFocused IsNot Nothing AndAlso m_LastFocused.Parent Is container Then FocusPainter.Draw(1, g, m_LastFocused, m_LastFocused)
        If m_HoveredControl IsNot Nothing AndAlso m_HoveredControl.Parent Is container Then FocusPainter.Draw(2, g, m_HoveredControl, m_LastFocused)
    End Sub

    Friend Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Each paint first calls RenderCell, then copies m_BackBufferImage unscaled to the panel's
        ' origin.
        RenderCell()
        DrawBackBuffer(e.Graphics)
    End Sub

    ''' <summary>
    ''' Searches depth-first, parents before children, for the first node after
    ''' ContentTree.SelectedNode whose Tag text is non-empty; call it with searching True and found
    ''' Nothing. Because searching is ByRef, once the selected node sets it False, later siblings
    ''' and the siblings of ancestors keep being scanned. Example: root A has children B (selected)
    ''' and C, and B has child D with Tag "x"; B clears searching, D is checked next and is
    ''' returned. If no node is selected, searching never clears and found stays Nothing.
    ''' </summary>
    Friend Sub FindNextTaggedNode(ByVal nodes As TreeNodeCollection, ByRef searching As Boolean, ByRef found As TreeNode)
        Dim node As TreeNode
        For Each node In nodes
            If searching = True Then
                If node Is ContentTree.SelectedNode Then searching = False
            ElseIf searching = False AndAlso node.Tag.ToString.Length > 0 Then
                found = node : Exit Sub
            End If
            If node.Nodes.Count > 0 Then FindNextTaggedNode(node.Nodes, searching, found)
            ' Stops the loop as soon as a recursive call has filled found.
            If found IsNot Nothing Then Exit Sub
        Next
    End Sub

    Friend Sub InvalidateArea(ByVal area As System.Drawing.Rectangle)

    End Sub

    Friend Sub ClearTree()
        ' m_ClearingTree is True only while Nodes.Clear runs; m_CurrentNode is reset afterwards
        ' because it may refer to a removed node.
        m_ClearingTree = True
        ContentTree.Nodes.Clear()
        m_ClearingTree = False
        m_CurrentNode = Nothing
    End Sub

    ''' <summary>
    ''' Focus goes to the tree first, then the clicked button is matched. Command buttons put a
    ''' number in CommandState.PendingCommand before dispatch, and UpdateToolBarStates enables each
    ''' of them with that same number.
    ''' </summary>
    Friend Sub ToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles PrimaryToolBar.ButtonClick, SecondaryToolBar.ButtonClick, TertiaryToolBar.ButtonClick, KeyboardToolBar.ButtonClick, EditToolBar.ButtonClick, ViewToolBar.ButtonClick, FormatToolBar.ButtonClick, TableToolBar.ButtonClick, MediaToolBar.ButtonClick, ReportToolBar.ButtonClick, SwitchToolBar.ButtonClick, LayoutToolBar.ButtonClick, RenderToolBar.ButtonClick
        DeactivateHelper.SetFocusToTreeview(True)
        If e.Button Is FooterButton Then FooterCommands.Execute()
        If e.Button Is SecondButton Then CommandState.PendingCommand = 13 : CommandTiming.DispatchCommand()
        If e.Button Is ThirdButton Then CommandState.PendingCommand = ThirdCommandIndex : CommandTiming.DispatchCommand()
        If e.Button Is FourthButton Then CommandState.PendingCommand = 15 : CommandTiming.DispatchCommand()
        If e.Button Is ScrollUpButton Then PageCacheTools.MoveScrollPosition(21)
        If e.Button Is ScrollDownButton Then PageCacheTools.MoveScrollPosition(22)
        ' Mode buttons act as a group. If the button is pushed, the other three are released; if
        ' it is not, it is pushed again, so clicking a mode button never clears it.
        If e.Button Is FirstButton Then
            If FirstButton.Pushed Then ReleaseModeButtons(False, True, True, True)
            If Not FirstButton.Pushed Then FirstButton.Pushed = True
            ViewModes.SetMode(FirstModeCommand)
        End If
        If e.Button Is LayoutButton Then
            If LayoutButton.Pushed Then ReleaseModeButtons(True, False, True, True)
            If Not LayoutButton.Pushed Then LayoutButton.Pushed = True
            ViewModes.SetMode(32)
        End If
        If e.Button Is ViewButton Then
            If ViewButton.Pushed Then ReleaseModeButtons(True, True, False, True)
            ' Unlike First and Layout, View and Render return without acting when they had to be
            ' re-pushed. So only a click that leaves them pushed runs ViewModes.SetMode or
            ' ImageRenderer.RunStartup.
            If Not ViewButton.Pushed Then
                ViewButton.Pushed = True
                Exit Sub
            End If
            ViewModes.SetMode(ViewModeCommand)
        End If
        If e.Button Is SwitchButton Then
            ' Switch is a plain on/off toggle outside the group: pushed applies view mode 1,
            ' released applies mode 2.
            If SwitchButton.Pushed Then TextDrawing.ApplyViewMode(1)
            If Not SwitchButton.Pushed Then TextDrawing.ApplyViewMode(2)
        End If
        If e.Button Is RenderButton Then
            If RenderButton.Pushed Then ReleaseModeButtons(True, True, True, False)
            If Not RenderButton.Pushed Then
                RenderButton.Pushed = True
                Exit Sub
            End If
            ImageRenderer.RunStartup()
        End If
        If e.Button Is SaveButton Then Gui.SyncPanelScroll()
        If e.Button Is PrintButton Then PrintCommands.Print()
        If e.Button Is ExportButton Then AudioUtilities.ExpandItems()
        If e.Button Is ReportButton Then PlayerUiHelper.ScrollPanelToTop()
    End Sub

    ''' <summary>
    ''' All Enabled states are set before any SetButtonImage call, because the chosen image depends
    ''' on Enabled. First, Layout and View are used as toggles, and their bases 0, 3 and 6 leave the
    ''' three slots SetButtonImage needs for each.
    ''' </summary>
    Friend Sub UpdateToolBarStates()
        FooterButton.Enabled = EffectDefaults.CommandEnabled(1)
        SecondButton.Enabled = EffectDefaults.CommandEnabled(13)
        ThirdButton.Enabled = EffectDefaults.CommandEnabled(ThirdCommandIndex)
        FourthButton.Enabled = EffectDefaults.CommandEnabled(15)
        ScrollUpButton.Enabled = EffectDefaults.CommandEnabled(21)
        ScrollDownButton.Enabled = EffectDefaults.CommandEnabled(22)
        ContentTree.Enabled = EffectDefaults.CommandEnabled(TreeCommandIndex)
        FirstButton.Enabled = EffectDefaults.CommandEnabled(FirstModeCommand)
        LayoutButton.Enabled = EffectDefaults.CommandEnabled(32)
        ViewButton.Enabled = EffectDefaults.CommandEnabled(ViewModeCommand)
        SwitchButton.Enabled = EffectDefaults.CommandEnabled(38)
        RenderButton.Enabled = EffectDefaults.CommandEnabled(34)
        MainPanel.Enabled = EffectDefaults.CommandEnabled(PanelCommandIndex)
        ' The frame and the two preview controls follow MainPanel instead of reading a command of
        ' their own.
        MainPanelFrame.Enabled = MainPanel.Enabled
        SaveButton.Enabled = EffectDefaults.CommandEnabled(25)
        PrintButton.Enabled = EffectDefaults.CommandEnabled(PrintCommandIndex)
        ExportButton.Enabled = EffectDefaults.CommandEnabled(27)
        ReportButton.Enabled = EffectDefaults.CommandEnabled(28)
        Preview.Enabled = MainPanel.Enabled
        PreviewFrame.Enabled = MainPanel.Enabled
        SetButtonImage(FooterButton, 0)
        SetButtonImage(SecondButton, 0)
        SetButtonImage(ThirdButton, 2)
        SetButtonImage(FourthButton, 4)
        SetButtonImage(ScrollUpButton, 0)
        SetButtonImage(ScrollDownButton, 2)
        SetButtonImage(FirstButton, 0)
        SetButtonImage(LayoutButton, 3)
        SetButtonImage(ViewButton, 6)
        SetButtonImage(SwitchButton, 0)
        SetButtonImage(RenderButton, 0)
        SetButtonImage(SaveButton, 0)
        SetButtonImage(PrintButton, 2)
        SetButtonImage(ExportButton, 4)
        SetButtonImage(ReportButton, 6)
        ' Each toolbar is enabled from the same command number as one of the buttons above, for
        ' example ReportToolBar from 25 like SaveButton, and MediaToolBar from PrintCommandIndex
        ' like PrintButton.
        EditToolBar.Enabled = EffectDefaults.CommandEnabled(1)
        PrimaryToolBar.Enabled = EffectDefaults.CommandEnabled(13)
        SecondaryToolBar.Enabled = EffectDefaults.CommandEnabled(ThirdCommandIndex)
        TertiaryToolBar.Enabled = EffectDefaults.CommandEnabled(15)
        ScrollUpToolBar.Enabled = EffectDefaults.CommandEnabled(21)
        ScrollDownToolBar.Enabled = EffectDefaults.CommandEnabled(22)
        KeyboardToolBar.Enabled = EffectDefaults.CommandEnabled(FirstModeCommand)
        LayoutToolBar.Enabled = EffectDefaults.CommandEnabled(32)
        ViewToolBar.Enabled = EffectDefaults.CommandEnabled(ViewModeCommand)
        SwitchToolBar.Enabled = EffectDefaults.CommandEnabled(38)
        RenderToolBar.Enabled = EffectDefaults.CommandEnabled(34)
        ReportToolBar.Enabled = EffectDefaults.CommandEnabled(25)
        MediaToolBar.Enabled = EffectDefaults.CommandEnabled(PrintCommandIndex)
        TableToolBar.Enabled = EffectDefaults.CommandEnabled(27)
        FormatToolBar.Enabled = EffectDefaults.CommandEnabled(28)
    End Sub

    Friend Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.Visible = False Then Exit Sub
    End Sub

    Friend Sub OpenSelectedNode()
        ' Needs a selected node whose Tag is set, since both are read without a Nothing check.
        NavigationRequests.Navigate(ContentTree.SelectedNode.Text, 1, ContentTree.SelectedNode.Tag.ToString)
        m_NavigationState = 2
    End Sub

    Friend Sub UpdateTreeMenu()
        Dim hasParent As Boolean, hasSelection As Boolean
        Dim node As TreeNode
        node = ContentTree.SelectedNode
        If node Is Nothing Then
            hasSelection = False
            hasParent = False
        End If
        If node IsNot Nothing Then
            hasSelection = True
            hasParent = Not node.Parent Is Nothing
        End If
        ' AndAlso keeps GetNodeCount from running on Nothing. The count is above zero only when
        ' the node has children, so Expand and Collapse are enabled only then.
        ExpandMenuItem.Enabled = hasSelection AndAlso node.GetNodeCount(True) > 0
        CollapseMenuItem.Enabled = hasSelection AndAlso node.GetNodeCount(True) > 0
        ' Parent is enabled only for a selected node below the top level, which keeps
        ' ExecuteMenuCommand from passing a Nothing parent.
        ParentMenuItem.Enabled = hasSelection And hasParent
        ExpandAllMenuItem.Enabled = ContentTree.GetNodeCount(True) > 0
        CollapseAllMenuItem.Enabled = ContentTree.GetNodeCount(True) > 0
    End Sub

    ''' <summary>
    ''' Finds the next node in visible order: the first child of the selection, even when collapsed,
    ''' otherwise NextVisibleNode. If both are Nothing, nextNode keeps the value the caller passed
    ''' in. SelectedNode must not be Nothing.
    ''' </summary>
    Friend Sub GetNextNode(ByRef nextNode As TreeNode)
        Dim candidate As TreeNode
        candidate = ContentTree.SelectedNode.FirstNode
        If candidate IsNot Nothing Then
            nextNode = candidate
            Exit Sub
        End If
        candidate = ContentTree.SelectedNode.NextVisibleNode
        If candidate IsNot Nothing Then
            nextNode = candidate
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' A plain button uses baseIndex when enabled and baseIndex+1 when disabled. A toggle button
    ''' uses baseIndex when released, +1 when pushed, and +2 when disabled whatever its Pushed
    ''' state. Example: LayoutButton with base 3 shows 4 when enabled and pushed, and 5 when
    ''' disabled.
    ''' </summary>
    Friend Sub SetButtonImage(ByVal button As System.Windows.Forms.ToolBarButton, ByVal baseIndex As Integer)
        Dim imageIndex As Integer
        If button.Style <> ToolBarButtonStyle.ToggleButton Then
            If button.Enabled Then
                imageIndex = baseIndex
            Else
                imageIndex = baseIndex + 1
            End If
        End If
        If button.Style = ToolBarButtonStyle.ToggleButton Then
            If button.Enabled Then
                If Not button.Pushed Then
                    imageIndex = baseIndex
                Else
                    imageIndex = baseIndex + 1
                End If
            End If
            If Not button.Enabled Then imageIndex = baseIndex + 2
        End If
        ' Assigns only on change, so repeated refreshes leave an unchanged button alone.
        If button.ImageIndex <> imageIndex Then button.ImageIndex = imageIndex
    End Sub

    ''' <summary>
    ''' Select gives the tree focus; if focus was elsewhere, this raises GotFocus and runs
    ''' Control_GotFocus.
    ''' </summary>
    Friend Sub SelectNode(ByVal node As System.Windows.Forms.TreeNode)
        ContentTree.SelectedNode = node
        ContentTree.Select()
    End Sub

    Friend Sub MenuCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ExecuteMenuCommand(CType(sender, MenuItem))
    End Sub

    ''' <summary>
    ''' Runs the tree command of a context menu item on the selected node, or on the whole tree
    ''' for the All items.
    ''' </summary>
    Friend Sub ExecuteMenuCommand(ByVal item As MenuItem)
        If item Is ExpandMenuItem Then ExpandSelectedNode()
        ' Collapse and Parent act on SelectedNode without a check; UpdateTreeMenu disables them
        ' when there is no selection or no parent.
        If item Is CollapseMenuItem Then ContentTree.SelectedNode.Collapse()
        If item Is ParentMenuItem Then SelectNode(ContentTree.SelectedNode.Parent)
        If item Is ExpandAllMenuItem Then ContentTree.ExpandAll()
        If item Is CollapseAllMenuItem Then CollapseTree()
    End Sub

    Friend Sub ExpandSelectedNode()
        ContentTree.BeginUpdate()
        ' Uses the same redraw suppression as CollapseTree, and needs a selected node.
        ContentTree.SelectedNode.Expand()
        ContentTree.EndUpdate()
    End Sub

    ''' <summary>
    ''' State 1 shows ReadyMessage in black and state 2 shows ErrorMessage in dark red. Any other
    ''' value keeps the previous text and colour but still shows the label.
    ''' </summary>
    Friend Sub ShowStatus(ByVal state As Integer)
        With StatusLabel
            If state = 1 Then
                .Text = ReadyMessage
                .ForeColor = System.Drawing.Color.Black
            End If
            If state = 2 Then
                .Text = ErrorMessage
                .ForeColor = System.Drawing.Color.DarkRed
            End If
            .BringToFront()
            .Visible = True
            ' Update repaints the label at once instead of waiting for the message loop, so the
            ' status appears even while the caller keeps the UI thread busy.
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Return on a mode toolbar does what a click on its button does, with three differences. It
    ''' pushes the button itself, releases the others only when the button was not already pushed,
    ''' and always runs the mode, View and Render included. Only Return is marked handled.
    ''' </summary>
    Friend Sub ToolBar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyboardToolBar.KeyDown, ViewToolBar.KeyDown, SwitchToolBar.KeyDown, LayoutToolBar.KeyDown, RenderToolBar.KeyDown
        DeactivateHelper.SetFocusToTreeview(True)
        Dim toolBar As System.Windows.Forms.ToolBar = CType(sender, System.Windows.Forms.ToolBar)
        If e.KeyCode = Keys.Return Then
            If toolBar Is KeyboardToolBar Then
                If Not FirstButton.Pushed Then
                    FirstButton.Pushed = True
                    ReleaseModeButtons(False, True, True, True)
                End If
                ViewModes.SetMode(FirstModeCommand)
            End If
            If toolBar Is LayoutToolBar Then
                If Not LayoutButton.Pushed Then
                    LayoutButton.Pushed = True
                    ReleaseModeButtons(True, False, True, True)
                End If
                ViewModes.SetMode(32)
            End If
            If toolBar Is ViewToolBar Then
                If Not ViewButton.Pushed Then
                    ViewButton.Pushed = True
                    ReleaseModeButtons(True, True, False, True)
                End If
                ViewModes.SetMode(ViewModeCommand)
            End If
            ' A key press does not toggle the button, so Switch's Pushed state is flipped here.
            ' The result matches a click: pushed gives mode 1, released gives mode 2.
            If toolBar Is SwitchToolBar Then
                If SwitchButton.Pushed Then
                    SwitchButton.Pushed = False
                    TextDrawing.ApplyViewMode(2)
                ElseIf Not SwitchButton.Pushed Then
                    SwitchButton.Pushed = True
                    TextDrawing.ApplyViewMode(1)
                End If
            End If
            If toolBar Is RenderToolBar Then
                If Not RenderButton.Pushed Then
                    RenderButton.Pushed = True
                    ReleaseModeButtons(True, True, True, False)
                End If
                ImageRenderer.RunStartup()
            End If
            e.Handled = True
        End If
    End Sub

    Friend Sub ScrollToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        DeactivateHelper.SetFocusToTreeview(True)
        ' Uses the same scroll steps, 21 and 22, as ToolBar_ButtonClick, for the scroll toolbars,
        ' which are not in that handler's Handles list.
        If e.Button Is ScrollUpButton Then PageCacheTools.MoveScrollPosition(21)
        If e.Button Is ScrollDownButton Then PageCacheTools.MoveScrollPosition(22)
    End Sub

    ''' <summary>
    ''' The False argument marks the mode button kept pushed; the others are released. The positions
    ''' follow First, Layout, View, Render.
    ''' </summary>
    Friend Sub ReleaseModeButtons(ByVal releaseFirst As Boolean, ByVal releaseLayout As Boolean, ByVal releaseView As Boolean, ByVal releaseRender As Boolean)
        If releaseFirst Then FirstButton.Pushed = False
        If releaseLayout Then LayoutButton.Pushed = False
        If releaseView Then ViewButton.Pushed = False
        If releaseRender Then RenderButton.Pushed = False
        ' Images are refreshed for all four buttons after any change, because a toggle's image
        ' slot depends on Pushed.
        SetButtonImage(FirstButton, 0)
        SetButtonImage(LayoutButton, 3)
        SetButtonImage(ViewButton, 6)
        SetButtonImage(RenderButton, 0)
    End Sub

    ''' <summary>
    ''' The host form itself stays off screen; its tool panel is shown on the given form.
    ''' </summary>
    Friend Sub AttachTo(ByVal host As Form, ByVal kind As Integer)
        ' The panel takes the host's left edge, in front of what the host leaves at its corner;
        ' the host's docked controls keep the rest.
        ToolPanel.Parent = host
        ' Padding is computed from ToolPanel.Width, so the panel's width must be final before
        ' AttachTo runs. The anchoring below then keeps the panel at full height as the host
        ' resizes.
        host.Padding = New Padding(ToolPanel.Width, 0, 0, 0)
        ToolPanel.SetBounds(0, 0, ToolPanel.Width, host.ClientSize.Height)
        ToolPanel.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        ToolPanel.BringToFront()
    End Sub

    Friend Sub SetToolBarBounds(ByVal bounds As Rectangle)
        ' Sets the bounds directly, so a later call replaces the placement AttachTo chose while
        ' leaving the host's padding as it was.
        ToolPanel.Bounds = bounds
    End Sub

    Friend ReadOnly Property RootNode() As TreeNode
        Get
            ' Returns Nothing for an empty tree, otherwise the first top-level node even when
            ' there are several.
            If ContentTree.Nodes.Count = 0 Then Return Nothing
            Return ContentTree.Nodes(0)
        End Get
    End Property
End Class
