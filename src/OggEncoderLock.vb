Module OggEncoderLock
    Friend Stream As IO.FileStream
End Module
