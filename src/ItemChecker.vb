Module ItemChecker
    ''' <summary>
    ''' found is True when the item carries an action (ListCache.Items(item).ActionKind not 0),
    ''' which the page's wait loop waits on.
    ''' </summary>
    Friend Sub CheckItem(ByVal item As Integer, ByRef found As Boolean)
        found = ListCache.Items(item).ActionKind <> 0
    End Sub
End Module
