Module ColorTables
    Friend Indexes As Integer()
End Module
