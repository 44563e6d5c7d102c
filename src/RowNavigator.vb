Module RowNavigator
    ''' <summary>
    ''' Moves the report to row after key keyCode (21 down, 22 up) and repaints; rows before the
    ''' first stay at row 0.
    ''' </summary>
    Friend Sub MoveTo(ByVal keyCode As Integer, ByVal row As Integer)
        If keyCode = 22 AndAlso row < 0 Then row = 0
        ReportLayout.CurrentRow = row
        ClipRegionHelpers.PendingRefresh = True
    End Sub
End Module
