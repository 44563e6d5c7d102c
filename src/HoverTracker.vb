Module HoverTracker
    Friend HoverCount As Integer
End Module
