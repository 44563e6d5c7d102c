Public Class PagedToolbarFormTests
    <Fact>
    Public Sub SetModeItemsReleasesTheOtherModesAndPicksTheToggleImages()
        Using palette As New PagedToolbarForm()
            palette.SecondaryToolBarButton.Pushed = True
            palette.ThirdToolBarButton.Pushed = True
            palette.FourthToolBarButton.Enabled = False
            palette.SetModeItems(True, True, False, True)
            Assert.False(palette.SecondaryToolBarButton.Pushed)
            Assert.Equal(0, palette.SecondaryToolBarButton.ImageIndex)
            Assert.Equal(7, palette.ThirdToolBarButton.ImageIndex)
            Assert.Equal(11, palette.FourthToolBarButton.ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ScrollRangeAndHitTestFollowTheRows()
        Using palette As New PagedToolbarForm()
            palette.PageCount = 20
            palette.RowHeight = 20
            palette.ItemHeight = 20
            palette.UpdatePageScrollBar()
            Dim page As Integer = (palette.ContentPanel.ClientRectangle.Height \ 20) * 20
            ' The highest value a user can scroll to shows the last row at the page's bottom.
            With palette.PrimaryScrollBar
                Assert.Equal(400 - page, .Maximum - .LargeChange + 1)
                Assert.Equal(20, .SmallChange)
            End With
            Dim hit As Integer
            palette.HitTestItem(0, 45, hit)
            Assert.Equal(3, hit)
            palette.HitTestItem(0, 400, hit)
            Assert.Equal(-1, hit)
        End Using
    End Sub

    <Fact>
    Public Sub ArrowKeysSelectLayerRowsAndEnterMovesTheActiveLayer()
        ClipRegionHelpers.LayerCount = 2
        ClipRegionHelpers.LayerNames(0) = "base"
        ClipRegionHelpers.LayerNames(1) = "middle"
        ClipRegionHelpers.LayerNames(2) = "top"
        SizeTable.FontSizes = New Single() {10.0F}
        ClipRegionHelpers.ZoomIndex = 0
        DrawingSettings.ActiveLayer = 2
        LayerMode.IsActive = True
        Try
            Using palette As New PagedToolbarForm()
                palette.LoadLayers()
                palette.BuildRows()
                palette.InitGraphics()
                palette.ComputeItemHeight()
                palette.ResizeControls()
                Assert.Equal(New Integer() {0, 2, 1, 0}, palette.LayerOrder)
                palette.PrimaryScrollBar_KeyDown(Nothing, New KeyEventArgs(Keys.Down))
                palette.PrimaryScrollBar_KeyDown(Nothing, New KeyEventArgs(Keys.Down))
                Dim selected As Integer
                palette.GetSelectedIndex(selected)
                Assert.Equal(2, selected)
                palette.PrimaryScrollBar_KeyDown(Nothing, New KeyEventArgs(Keys.Enter))
                Assert.Equal(New Integer() {0, 1, 2, 0}, palette.LayerOrder)
                Assert.Equal(2, ClipRegionHelpers.ItemIds(2))
                palette.PrimaryScrollBar_KeyDown(Nothing, New KeyEventArgs(Keys.End))
                palette.GetSelectedIndex(selected)
                Assert.Equal(3, selected)
            End Using
        Finally
            LayerMode.IsActive = False
        End Try
    End Sub

    <Fact>
    Public Sub LeavingTheRowsWithAutoPlayClearsTheHoverPicture()
        PlaybackOptions.AutoPlay = True
        Try
            Using palette As New PagedToolbarForm()
                palette.ListWidth = 200
                palette.ShowControlTip(palette.MainToolBar)
                Assert.NotNull(palette.PreviewImage)
                palette.HandleMouseSelection(MouseButtons.None, 250, 10)
                Assert.Null(palette.PreviewImage)
            End Using
        Finally
            PlaybackOptions.AutoPlay = False
        End Try
    End Sub
End Class
