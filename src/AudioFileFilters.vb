Module AudioFileFilters
    Friend ShadowAngle As Single
    Friend TargetAngle As Single
End Module
