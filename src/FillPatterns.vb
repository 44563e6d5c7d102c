Module FillPatterns
    ''' <summary>
    ''' A fill code byte: the low six bits are the pattern index, bit 64 flips the pattern and bit
    ''' 128 mirrors it.
    ''' </summary>
    Friend Sub Decode(ByVal code As Integer, ByRef patternIndex As Integer, ByRef flipped As Boolean, ByRef mirrored As Boolean)
        patternIndex = code And 63
        flipped = (code And 64) <> 0
        mirrored = (code And 128) <> 0
    End Sub
End Module
