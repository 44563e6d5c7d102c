Module LayerView
    ''' <summary>
    ''' Stops the layer view from being updated while it changes (UpdateState.IsSuspended), as
    ''' TileView.Freeze holds the tile view.
    ''' </summary>
    Friend Sub Freeze()
        UpdateState.IsSuspended = True
    End Sub
End Module
