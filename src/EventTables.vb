Module EventTables
    Friend Extras As Integer()
    Friend Kinds As Integer()
End Module
