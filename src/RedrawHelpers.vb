Module RedrawHelpers
    ''' <summary>
    ''' Writes the content of slide record cell (layout kind 4) centred in bounds.
    ''' </summary>
    Friend Sub RedrawItem(ByVal cell As Integer, ByVal bounds As Rectangle)
        If String.IsNullOrEmpty(SlideStore.Records(cell).Content) Then Exit Sub
        WindowHelpers.DrawCenteredText(ClipRegionHelpers.Graphics2, SlideStore.Records(cell).Content, ThemeColors.TextColor, bounds)
    End Sub
End Module
