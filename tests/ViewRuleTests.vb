Public Class ViewRuleTests
    ' Clearing the selections in image mode leaves the image display mode (2) and the
    ' image layout rule (3) in force; lines mode gives display mode 1 and rule 1.
    <Fact>
    Public Sub ResetSelectionsPicksTheDisplayModeAndRule()
        WindowState2.Dialog = New MainForm()
        ClipRegionHelpers.PixelCount = 0
        FileTypeExtensions.FileExtensions = False : LineOptions.Enabled = False
        SectionTable.Active = False : BitmapCache.Active = True
        ChartHelpers.ResetSelections()
        Assert.Equal(2, DisplayMode.Current)
        Assert.Equal(3, LayoutMode.Current)
        BitmapCache.Active = False : FileTypeExtensions.FileExtensions = True
        ChartHelpers.ResetSelections()
        Assert.Equal(1, DisplayMode.Current)
        Assert.Equal(1, LayoutMode.Current)
    End Sub
End Class
