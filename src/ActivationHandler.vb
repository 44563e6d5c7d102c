Module ActivationHandler
    ''' <summary>
    ''' The editor window has just been activated: when it last showed another index it takes the
    ''' current one, and its view is refreshed.
    ''' </summary>
    Friend Sub HandleActivation(ByVal isCurrent As Boolean, ByVal isActive As Boolean)
        If Not isCurrent Then ClipRegionHelpers.LastIndex = ClipRegionHelpers.CurrentIndex
        TimingState.EditorForm.RefreshView()
    End Sub
End Module
