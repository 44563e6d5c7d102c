Module SpeexEncoderCheck
    Friend ExpectedCrc As Long
    Friend IsValid As Boolean
End Module
