Module ToolOptions
    Friend Width As Integer
End Module
