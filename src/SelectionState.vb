Module SelectionState
    Friend HasSelection As Boolean
    Friend Index As Integer
    Friend Indexes As Integer()

    ''' <summary>
    ''' isLayout: page pageIndex itself is selected; isCell: a cell of the page is (ClipRegionHelpers).
    ''' </summary>
    Friend Sub GetSelectionKind(ByVal pageIndex As Integer, ByRef isLayout As Boolean, ByRef isCell As Boolean)
        isLayout = HasSelection AndAlso Index = pageIndex
        isCell = ClipRegionHelpers.HasSelection
    End Sub
End Module
