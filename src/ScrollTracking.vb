Module ScrollTracking
    ''' <summary>
    ''' Follows the scroll bar while it moves.
    ''' </summary>
    Friend Sub Track(ByVal e As System.Windows.Forms.ScrollEventArgs)
        ScrollState.MoveCount += 1
        ReportLayout.CurrentRow = e.NewValue
    End Sub

    ''' <summary>
    ''' Ends the scroll at its last value: no scroll is tracked any more and the view is repainted.
    ''' </summary>
    Friend Sub Finish(ByVal e As System.Windows.Forms.ScrollEventArgs)
        ReportLayout.CurrentRow = e.NewValue
        ScrollState.ScrollDepth = 0
        ClipRegionHelpers.PendingRefresh = True
    End Sub
End Module
