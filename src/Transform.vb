Module Transform
    Friend Zoom As Single
End Module
