Module ItemList
    ''' <summary>
    ''' Redraws the item list (the contents tree of the toolbar window); mode 2 collapses it first.
    ''' </summary>
    Friend Sub Refresh(ByVal mode As Integer)
        If mode = 2 Then ProjectInfo.ToolBarHost.CollapseTree()
        ProjectInfo.ToolBarHost.ContentTree.Refresh()
    End Sub
End Module
