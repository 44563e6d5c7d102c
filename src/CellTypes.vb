Module CellTypes
    Friend Kinds As Integer()
End Module
