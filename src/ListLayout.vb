Module ListLayout
    Friend ColumnWidth As Integer
    Friend IsExpanded As Boolean
End Module
