Module TextureDefaults
    Friend Attributes As Imaging.ImageAttributes
    Friend TextureWidth As Integer
End Module
