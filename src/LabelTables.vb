Module LabelTables
    Friend Ids As Integer()
End Module
