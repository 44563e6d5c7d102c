Module ImageArrays
    ''' <summary>
    ''' Keeps existing entries and resizes to upperBound + 1 entries.
    ''' </summary>
    Friend Sub ResizeImages(ByRef values() As Image, ByVal upperBound As Integer)
        ReDim Preserve values(upperBound)
    End Sub
End Module
