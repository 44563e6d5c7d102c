Module CurrentPage
    Friend Index As Integer
    Friend Offset As Integer
End Module
