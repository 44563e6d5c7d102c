Module GridLayout

    Friend ColumnWidth As Integer

End Module
