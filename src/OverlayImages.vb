Module OverlayImages
    Friend SecondBitmap As Bitmap
End Module
