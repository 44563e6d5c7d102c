Module LayoutMode
    Friend Current As Integer
End Module
