Module TreeSearch
    ''' <summary>
    ''' Selects the node of the tool bar host's tree with the given key (its Tag), level and text
    ''' (its Text without the trailing padding); an empty key or text or a negative level matches
    ''' any. ShowResult tells whether a node was found.
    ''' </summary>
    Friend Sub FindNode(ByVal mode As Integer, ByVal key As String, ByVal level As Integer, ByVal text As String, ByVal firstIndex As Integer, ByVal lastIndex As Integer)
        Dim found As TreeNode = Nothing
        FindIn(ProjectInfo.ToolBarHost.ContentTree.Nodes, key, level, text, found)
        TreeOptions.ShowResult = found IsNot Nothing
        If found IsNot Nothing Then ProjectInfo.ToolBarHost.ContentTree.SelectedNode = found
    End Sub

    Private Sub FindIn(ByVal nodes As TreeNodeCollection, ByVal key As String, ByVal level As Integer, ByVal text As String, ByRef found As TreeNode)
        For Each node As TreeNode In nodes
            If (String.IsNullOrEmpty(key) OrElse key.Equals(node.Tag)) _
                AndAlso (level < 0 OrElse node.Level = level) _
                AndAlso (String.IsNullOrEmpty(text) OrElse node.Text.TrimEnd() = text.TrimEnd()) Then
                found = node
                Exit Sub
            End If
            FindIn(node.Nodes, key, level, text, found)
            If found IsNot Nothing Then Exit Sub
        Next
    End Sub
End Module
