Partial Module CellRenderer2
    ''' <summary>
    ''' Writes the cell's caption centred in bounds; without a caption from the caller the
    ''' toolbar entry's own caption is shown.
    ''' </summary>
    Friend Sub DrawBody(ByVal cellId As Integer, ByVal caption As String, ByVal bounds As Rectangle)
        If caption Is Nothing Then caption = ToolbarStrings.Entries(cellId).Caption
        WindowHelpers.DrawCenteredText(ClipRegionHelpers.Graphics2, caption, ThemeColors.TextColor, bounds)
    End Sub

    ''' <summary>
    ''' The footer strip under a cell's body, in the divider colour as under an item's image.
    ''' </summary>
    Friend Sub DrawFooter(ByVal cellId As Integer, ByVal bounds As Rectangle)
        CellPainter.FillCaption(BannerSettings.DividerColor, bounds)
    End Sub

    ''' <summary>
    ''' The toolbar cells are painted again, with the toolbar states just updated.
    ''' </summary>
    Friend Sub Reset()
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.Invalidate(True)
    End Sub
End Module
