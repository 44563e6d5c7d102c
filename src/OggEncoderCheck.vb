Module OggEncoderCheck
    Friend ExpectedCrc As Long
End Module
