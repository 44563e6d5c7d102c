Module ShadowLayer
    Friend Image As Bitmap
End Module
