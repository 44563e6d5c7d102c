Module LayoutFlags
    Friend Disabled As Boolean
End Module
