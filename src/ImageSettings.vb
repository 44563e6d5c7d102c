Module ImageSettings
    Friend Const BitsPerPixel As Integer = 8
    Friend LastImagePath As String
    Friend LastWriteTicks As Long
    Friend Const ThumbnailWidth As Integer = 86
    Friend Const PngExtension As String = ".png"
    Friend Const ThumbnailHeight As Integer = 43
    Friend Const MaxWidth As Integer = 526
    Friend Const Quality As Integer = 80
    Friend ImageBuffer As Bitmap
    ''' <summary>
    ''' Declaring (50) gives 51 elements, indices 0 to 50.
    ''' </summary>
    Friend LoadedImages(50) As Boolean
    Friend BaseImage As Image
    Friend GrabBitmap As Bitmap
    Friend FileName As String
    Friend Size As Integer
End Module
