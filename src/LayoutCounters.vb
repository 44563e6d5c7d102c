Module LayoutCounters
    Friend ArrangeCount As Integer
End Module
