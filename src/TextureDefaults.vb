Module TextureDefaults
    Friend Attributes As Imaging.ImageAttributes
    Friend Offsets As Integer()
    Friend TextureWidth As Integer
End Module
