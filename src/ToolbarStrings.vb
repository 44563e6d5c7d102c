Module ToolbarStrings
    Friend ScrolledTotal As Integer
End Module
