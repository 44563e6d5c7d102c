Module FilterTables
    Friend Values As Integer()
End Module
