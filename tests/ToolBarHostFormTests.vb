Public Class ToolBarHostFormTests
    <Fact>
    Public Sub ReleaseModeButtonsKeepsTheMarkedButtonAndSetsTheToggleImages()
        Using host As New ToolBarHostForm()
            host.FirstButton.Pushed = True
            host.LayoutButton.Pushed = True
            host.ReleaseModeButtons(True, False, True, True)
            Assert.False(host.FirstButton.Pushed)
            Assert.Equal(0, host.FirstButton.ImageIndex)
            Assert.Equal(4, host.LayoutButton.ImageIndex)
            host.ViewButton.Enabled = False
            host.SetButtonImage(host.ViewButton, 6)
            Assert.Equal(8, host.ViewButton.ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub FindNextTaggedNodeReturnsTheFirstTaggedNodeAfterTheSelection()
        Using host As New ToolBarHostForm()
            Dim root As TreeNode = host.ContentTree.Nodes.Add("root")
            root.Tag = "r"
            Dim untagged As TreeNode = root.Nodes.Add("a")
            untagged.Tag = ""
            Dim tagged As TreeNode = root.Nodes.Add("b")
            tagged.Tag = "b"
            host.ContentTree.SelectedNode = root
            Dim searching As Boolean = True
            Dim found As TreeNode = Nothing
            host.FindNextTaggedNode(host.ContentTree.Nodes, searching, found)
            Assert.Same(tagged, found)
            Assert.Same(root, host.RootNode)
        End Using
    End Sub

    <Fact>
    Public Sub TreeNodesTakeThePaletteColours()
        ColorPalette2.PaletteColors.ForeColor = Color.Navy
        ColorPalette2.PaletteColors.BackColor = Color.Ivory
        Using host As New ToolBarHostForm()
            Dim leaf As TreeNode = host.ContentTree.Nodes.Add("root").Nodes.Add("leaf")
            host.ApplyNodeColors(-1, host.ContentTree.Nodes)
            Assert.Equal(Color.Navy, leaf.ForeColor)
            Assert.Equal(Color.Ivory, leaf.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuItemsRunTheirTreeCommands()
        Using host As New ToolBarHostForm()
            Dim root As TreeNode = host.ContentTree.Nodes.Add("root")
            Dim child As TreeNode = root.Nodes.Add("child")
            child.Nodes.Add("leaf")
            host.ContentTree.SelectedNode = root
            host.UpdateTreeMenu()
            Assert.True(host.ExpandMenuItem.Enabled)
            Assert.False(host.ParentMenuItem.Enabled)
            host.ExpandMenuItem.PerformClick()
            Assert.True(root.IsExpanded)
            Assert.False(child.IsExpanded)
            host.ExpandAllMenuItem.PerformClick()
            Assert.True(child.IsExpanded)
            host.ContentTree.SelectedNode = child
            host.ParentMenuItem.PerformClick()
            Assert.Same(root, host.ContentTree.SelectedNode)
            host.CollapseAllMenuItem.PerformClick()
            Assert.False(root.IsExpanded)
        End Using
    End Sub

    ' The started main window holds the toolbar host's panel (ApplyLayout) in place of its
    ' own footer; the first mode button turns full screen on, the layout button back to maximized.
    ' (A click has toggled Pushed when the handler runs.)
    <Fact>
    Public Sub TheStartedWindowHoldsTheToolbarsWhoseModeButtonsSwitchFullScreen()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Try
            Dim host As ToolBarHostForm = ProjectInfo.ToolBarHost
            Assert.Same(main, host.ToolPanel.Parent)
            Assert.False(main.FooterPanel.Visible)
            ' Nothing of the window lies over a toolbar it shows, so its buttons can be clicked.
            For Each bar As Control In host.ToolPanel.Controls
                Dim corner As Point = host.ToolPanel.Location + bar.Location + New Size(1, 1)
                If bar.Visible AndAlso main.ClientRectangle.Contains(corner) Then Assert.Same(host.ToolPanel, main.GetChildAtPoint(corner, GetChildAtPointSkip.Invisible))
            Next
            host.FirstButton.Pushed = True
            host.ToolBar_ButtonClick(host.KeyboardToolBar, New ToolBarButtonClickEventArgs(host.FirstButton))
            Assert.Equal(FormBorderStyle.None, main.FormBorderStyle)
            Assert.True(ViewState.IsFullScreen)
            host.LayoutButton.Pushed = True
            host.ToolBar_ButtonClick(host.LayoutToolBar, New ToolBarButtonClickEventArgs(host.LayoutButton))
            Assert.Equal(FormBorderStyle.Sizable, main.FormBorderStyle)
            Assert.True(WindowState2.IsMaximizedView)
            Assert.False(host.FirstButton.Pushed)
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FooterButtonShowsAndHidesTheMainWindowFooter()
        Using host As New ToolBarHostForm(), main As New MainForm()
            TimingState.MainWindow = main
            DepthCounter.ShowFooter = False
            host.ToolBar_ButtonClick(host.EditToolBar, New ToolBarButtonClickEventArgs(host.FooterButton))
            Assert.True(DepthCounter.ShowFooter)
            host.ToolBar_ButtonClick(host.EditToolBar, New ToolBarButtonClickEventArgs(host.FooterButton))
            Assert.False(DepthCounter.ShowFooter)
        End Using
    End Sub

    <Fact>
    Public Sub WindowsKeysStopAtTheSecurityCheck()
        Using host As New ToolBarHostForm()
            Dim windowsKey As New KeyEventArgs(Keys.LWin)
            host.Form_KeyDown(host, windowsKey)
            Assert.True(windowsKey.Handled)
            Dim plainKey As New KeyEventArgs(Keys.A)
            host.Form_KeyDown(host, plainKey)
            Assert.False(plainKey.Handled)
        End Using
    End Sub
End Class
