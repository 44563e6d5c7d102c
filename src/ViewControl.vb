Module ViewControl
    ''' <summary>
    ''' Ends the layer view's freeze for the size dialog (LayerView.Freeze, ViewState.SetModes):
    ''' updates resume and the tree view takes its EndUpdate. After a cancel (unchanged True) the
    ''' view is left as it was; after an applied size a redraw is asked for.
    ''' </summary>
    Friend Sub Restore(ByVal unchanged As Boolean)
        UpdateState.IsSuspended = False
        ViewState.SetModes(False, Not unchanged, ViewState.IsFullScreen)
        ScreenHelper.ContentTree.EndUpdate()
    End Sub
End Module
