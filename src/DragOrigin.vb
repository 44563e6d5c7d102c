Module DragOrigin
    Friend X As Integer
End Module
