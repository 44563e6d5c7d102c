Partial Module CellRenderer2
    ''' <summary>
    ''' Writes the cell's caption centred in bounds; without a caption from the caller the
    ''' toolbar entry's own caption is shown.
    ''' </summary>
    Friend Sub DrawBody(ByVal cellId As Integer, ByVal caption As String, ByVal bounds As Rectangle)
        If caption Is Nothing Then caption = ToolbarStrings.Entries(cellId).Caption
        WindowHelpers.DrawCenteredText(ClipRegionHelpers.Graphics2, caption, ThemeColors.TextColor, bounds)
    End Sub
End Module
