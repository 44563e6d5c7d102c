Module FontArrays
    ''' <summary>
    ''' Keeps existing entries and resizes to upperBound + 1 entries.
    ''' </summary>
    Friend Sub ResizeFonts(ByRef values() As Font, ByVal upperBound As Integer)
        ReDim Preserve values(upperBound)
    End Sub
End Module
