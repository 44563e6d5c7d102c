Module ObjectMoveActions
    ''' <summary>
    ''' Enters the third display mode.
    ''' </summary>
    Friend Sub SetMode(ByVal selectTree As Boolean, ByVal showSelected As Boolean)
        EnterMode(3, selectTree, showSelected)
    End Sub

    ''' <summary>
    ''' Enters display mode 3 or 4, as AppWindowActions.ShowMainWindow and
    ''' AudioUtilities.EnterLayoutMode enter the first and second: display flags, redraw, then the
    ''' mode's rule for the selected item. selectTree gives the item tree the focus (the Enter key
    ''' path); showSelected shows the selection.
    ''' </summary>
    Friend Sub EnterMode(ByVal mode As Integer, ByVal selectTree As Boolean, ByVal showSelected As Boolean)
        WindowState2.Editor.ApplyChanges(False, 0, False, False)
        Dim selectedIndex As Integer
        SelectionHelpers.GetSelectedIndex(selectedIndex)
        WindowLayoutHelper.SetDisplayFlags(False, False, mode = 3, mode = 4)
        CommandStates.SetState(11, 4)
        WindowState2.Editor.ApplyChanges(False, 0, True, True)
        Rules.Apply(1, selectedIndex, mode)
        If selectTree Then ProjectInfo.ToolBarHost.ContentTree.Select()
        If showSelected Then MeterView.ShowSelection(1)
    End Sub
End Module
