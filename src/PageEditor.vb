Module PageEditor
    ''' <summary>
    ''' Readies the page editor before its dialog opens: drops the selected item and the selected
    ''' tile when asked, and clears the change flags that the caller reads once the dialog closes.
    ''' </summary>
    Friend Sub PrepareEdit(ByVal dropItem As Boolean, ByVal dropTile As Boolean, ByVal resetChanged As Boolean)
        SelectionHelpers.Reset(dropItem, dropTile, dropItem)
        If resetChanged Then
            EditorState.Changed = False
            EditorState.IsModified = False
        End If
    End Sub
End Module
