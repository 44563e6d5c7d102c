Module PageNavigation
    Friend PageTotal As Integer
End Module
