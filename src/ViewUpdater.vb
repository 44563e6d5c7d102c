Module ViewUpdater
    ''' <summary>The high-resolution time (HighResTimer ticks) of the view state last applied.</summary>
    Friend AppliedTicks As Long

    ''' <summary>
    ''' Applies the view state stamped ticks: a state not applied yet asks for a repaint.
    ''' </summary>
    Friend Sub Apply(ByVal ticks As Long)
        If ticks = AppliedTicks Then Exit Sub
        AppliedTicks = ticks
        Refresh()
    End Sub

    ''' <summary>
    ''' Asks for a repaint of the view; the active-form check timer does it on its next tick.
    ''' </summary>
    Friend Sub Refresh()
        ClipRegionHelpers.PendingRefresh = True
    End Sub
End Module
