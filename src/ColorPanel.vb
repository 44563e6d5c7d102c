Module ColorPanel
    ''' <summary>
    ''' Takes changed item colours into the item palettes and repaints the main window.
    ''' </summary>
    Friend Sub RefreshColors()
        ColorState.IsChanged = False
        RegionRenderer.InitColorPalette(ClipRegionHelpers.SelectedIndex)
        TimingState.MainWindow.Invalidate(True)
    End Sub
End Module
