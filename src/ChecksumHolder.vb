Module ChecksumHolder
    Friend Instance As CalculateCRC
End Module
