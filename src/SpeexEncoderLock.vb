Module SpeexEncoderLock
    Friend Stream As IO.FileStream
End Module
