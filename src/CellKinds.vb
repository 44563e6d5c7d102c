Module CellKinds
    Friend Kinds As Integer()
End Module
