Module ToolbarSizes
    Friend ButtonSize As Integer
End Module
