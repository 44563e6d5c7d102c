Module LayerStore
    Friend Layers As LayoutModule.GridLayout()
End Module
