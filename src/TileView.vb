Module TileView
    ''' <summary>
    ''' Stops the tile view from being redrawn while it changes.
    ''' </summary>
    Friend Sub Freeze()
        DrawTileImage.IsSuspended = True
    End Sub

    ''' <summary>
    ''' Makes row the tile view's top row and asks for a repaint.
    ''' </summary>
    Friend Sub ScrollTo(ByVal row As Integer)
        ReportLayout.CurrentRow = row
        ClipRegionHelpers.PendingRefresh = True
    End Sub
End Module
