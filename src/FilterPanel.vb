Module FilterPanel
    ''' <summary>
    ''' A changed filter (FilterState.CurrentValue) has the list built again.
    ''' </summary>
    Friend Sub ApplyFilter()
        FilterState.IsChanged = False
        ListCache.IsPending = True
    End Sub
End Module
