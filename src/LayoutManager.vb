Module LayoutManager
    ''' <summary>
    ''' Lays the grid out again and records the width, height and zoom it now stands for, so the
    ''' wait loops (which compare these pairs) recalculate only after the next change.
    ''' </summary>
    Friend Sub RecalculateLayout()
        CellGeometry.Recalculate()
        TextStyles.SavedWidth = BufferConfig.CurrentWidth
        LayoutCache.SavedHeight = WindowLayout.CurrentHeight
        TimingState.SavedZoom = ViewState.CurrentZoom
        TextStyles.CurrentWidth = BufferConfig.RequestedWidth
        SizeState.CurrentHeight = SizeConfig.RequestedHeight
        TimingState.CurrentZoom = ZoomConfig.RequestedZoom
    End Sub
End Module
