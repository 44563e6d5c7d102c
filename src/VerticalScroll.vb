Module VerticalScroll
    Friend Value As Integer
End Module
