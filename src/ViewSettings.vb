Module ViewSettings
    Friend AutoCollapse As Boolean
End Module
