Module GridStore
    Friend Grids As LayoutModule.GridLayout()
End Module
