Module CacheSettings
    Friend MaxItems As Integer
End Module
