Module ColumnStore
    ''' <summary>
    ''' A fresh brush style table; its slots run from 1 to count.
    ''' </summary>
    Friend Sub AllocateEntries(ByVal count As Integer)
        ReDim TableDefaults.Columns(count)
    End Sub
End Module
