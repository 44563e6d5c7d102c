Module SecondaryDecoder
    ''' <summary>
    ''' Like PrimaryDecoder.Decode for a part that runs to the end of the document.
    ''' </summary>
    Friend Sub Decode(ByVal source As IO.Stream, ByVal position As Long, ByVal sampleRate As Integer, ByVal channels As Integer, ByVal bitDepth As Integer, ByVal quality As Short, ByVal target As IO.Stream)
        PrimaryDecoder.Decode(source, position, CInt(source.Length - position), sampleRate, channels, bitDepth, quality, target)
    End Sub
End Module
