Module OffsetSettings
    Friend OffsetX As Integer
End Module
