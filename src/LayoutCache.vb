Module LayoutCache
    Friend SavedHeight As Integer
End Module
