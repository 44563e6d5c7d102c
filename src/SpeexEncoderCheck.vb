Module SpeexEncoderCheck
    Friend IsValid As Boolean
End Module
