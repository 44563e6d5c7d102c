Module RotationSettings
    Friend MaxAngle As Single
End Module
