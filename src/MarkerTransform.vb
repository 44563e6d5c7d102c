Module MarkerTransform
    Friend Angle As Single
End Module
