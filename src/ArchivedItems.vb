Module ArchivedItems
    Friend Positions As Integer()
End Module
