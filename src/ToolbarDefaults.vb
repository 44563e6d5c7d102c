Module ToolbarDefaults
    Friend DrawnCount As Integer
    Friend Offsets As Integer()
End Module
