Module LayoutOptions
    Friend Arrangement As Integer
    Friend Margin As Integer
End Module
