Module OffsetSettings
    Friend SavedPictureWidth As Integer
End Module
