' Refreshes chosen parts of the main display, keeps the toolbar panel scrolled to its preview,
' tests mouse hits, strips menu ampersands, runs deferred refreshes on form activation and steps
' an animation. ApplyPendingUpdates and OnFormActivated both rebuild the cell layout when the list
' cache is pending.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module Gui


    ''' <summary>
    ''' Updates the display controls
    ''' let parameters be true or false to paint all controls necessary for a screen
    ''' </summary>
    Friend Sub ApplyPendingUpdates(ByVal updateSetlist As Boolean, ByVal updateButtons As Boolean, ByVal updateVisualisation As Boolean)

        If updateSetlist Then
            PlaylistView.Refresh()
        End If
        If updateButtons Then MainFormHelpers.ConfigureButtons()

        If updateVisualisation Then
            'Visualisation
            WindowHelpers.RefreshLayout()
        End If

        If updateSetlist Then
            ' The layout rebuild runs only for a setlist update and only when one of these four
            ' flags asks for it.
            If WindowState2.IsHidden OrElse StatusFormat.NeedsRedraw OrElse LayoutState.NeedsRebuild OrElse ListCache.IsPending Then
                CellLayout.Rebuild()
            End If
        End If

        ' The main window is reactivated after any requested update, even when nothing was
        ' redrawn.
        If updateSetlist OrElse updateButtons OrElse updateVisualisation Then
            TimingState.MainWindow.Activate()
        End If
    End Sub

    Friend Sub SyncPanelScroll()
        If Not DrawTileImage.IsActive Then
            If PlaybackState.IsPlaying Then PreviewRefresher.Refresh(2)
        End If

        ProjectInfo.ToolBarHost.UpdateToolBarStates()

        With ProjectInfo.ToolBarHost
            ' AutoScrollPosition reads back as non-positive offsets but is set with positive ones,
            ' so Top minus the read Y is the preview's offset in the content, which scrolls it to
            ' the top.
            .ToolPanel.AutoScrollPosition = New System.Drawing.Point(0, .Preview.Top - .ToolPanel.AutoScrollPosition.Y)
        End With

        If DrawTileImage.IsActive Then ConfigurationHelper.GoToPage(CellValue.CurrentPageNumber - 1, True)

        If Not DrawTileImage.IsActive Then ShapeLibraryPaths.NeedsReload = True
    End Sub

    Friend Sub HitTestButtons(ByVal control As System.Windows.Forms.Control, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef isHit As Boolean)
        ' Or and And evaluate both sides; a hit needs the left or right button with the point
        ' inside the client area.
        isHit = (e.Button = System.Windows.Forms.MouseButtons.Left Or e.Button = System.Windows.Forms.MouseButtons.Right) And control.ClientRectangle.Contains(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Strips the ampersands out of a string
    ''' Usage : String = strip(String)
    ''' </summary>
    ''' <param name="text">The string to strip of ampersands, and return</param>
    Friend Function StripMnemonics(ByVal text As String) As String
        StripMnemonics = text.Replace("&", "")
    End Function

    Friend Sub OnFormActivated(ByVal sender As Object, ByVal e As System.EventArgs)
        If ImageCache.RefreshOnActivate Then
            ' The flag is cleared before the active form is checked, so when another form is
            ' active the refreshes are dropped rather than deferred again.
            ImageCache.RefreshOnActivate = False
            If System.Windows.Forms.Form.ActiveForm Is TimingState.MainWindow OrElse System.Windows.Forms.Form.ActiveForm Is WindowState2.OwnerForm OrElse System.Windows.Forms.Form.ActiveForm Is ClipRegionHelpers.EditorWindow Then
                If FileTypeExtensions.FileExtensions Then ItemStateTracker.UpdateItemWeights()
                If ColorState.IsChanged Then ColorPanel.RefreshColors()
                If BitmapCache.IsStale Then SearchHelpers.RefreshResults()
                If FilterState.IsChanged Then FilterPanel.ApplyFilter()
                If ListCache.IsPending Then CellLayout.Rebuild()
            End If
        End If
    End Sub

    Friend Sub AdvanceFrame()
        Animation.Advance(2)

    End Sub
End Module
