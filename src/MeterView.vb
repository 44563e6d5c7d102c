Module MeterView
    ''' <summary>
    ''' Brings the selected item of the contents tree into view; mode 1 also gives the tree the
    ''' focus.
    ''' </summary>
    Friend Sub ShowSelection(ByVal mode As Integer)
        Dim tree As TreeView = ProjectInfo.ToolBarHost.ContentTree
        If tree.SelectedNode Is Nothing Then Exit Sub
        tree.SelectedNode.EnsureVisible()
        If mode = 1 Then tree.Focus()
    End Sub
End Module
