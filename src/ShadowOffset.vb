Module ShadowOffset
    Friend X As Integer
End Module
