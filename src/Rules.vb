Module Rules
    ''' <summary>
    ''' The layout mode's rule (1 to 4, as the mode buttons; other values keep the mode) for the
    ''' selected item. Kind 1 takes a new mode, kind 2 only the item; the main window is redrawn.
    ''' </summary>
    Friend Sub Initialize()
        LayoutMode.Current = 1
        ReportLayout.SelectedItem = 0
    End Sub

    Friend Sub Apply(Optional ByVal kind As Integer = 2, Optional ByVal itemIndex As Integer = -1, Optional ByVal mode As Integer = 0)
        If kind = 1 AndAlso mode >= 1 AndAlso mode <= 4 Then LayoutMode.Current = mode
        If itemIndex >= 0 Then ReportLayout.SelectedItem = itemIndex
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.Invalidate(True)
    End Sub
End Module
