Module LayoutCounter
    Friend Passes As Integer
End Module
