Module PatternCache
    ''' <summary>
    ''' Drops the cached image of the image mode, so the next paint builds it again.
    ''' </summary>
    Friend Sub Reset()
        If BitmapCache.CachedImage IsNot Nothing Then BitmapCache.CachedImage.Dispose()
        BitmapCache.CachedImage = Nothing
        BitmapCache.IsValid = False
    End Sub
End Module
