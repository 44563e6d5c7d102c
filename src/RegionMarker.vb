Module RegionMarker
    ''' <summary>
    ''' Marks item value in the region just switched to: it becomes the selected item, and the
    ''' region's section of the main window is repainted to show the mark.
    ''' </summary>
    Friend Sub Apply(ByVal value As Integer)
        ClipRegionHelpers.SelectedIndex = value
        If ClipRegionHelpers.CurrentRegion >= 1 AndAlso ClipRegionHelpers.CurrentRegion <= 6 Then
            TimingState.MainWindow.Invalidate(ClipRegionHelpers.SectionBounds(ClipRegionHelpers.CurrentRegion))
        End If
    End Sub
End Module
