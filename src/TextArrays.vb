Module TextArrays
    ''' <summary>
    ''' Keeps existing entries and resizes to upperBound + 1 entries.
    ''' </summary>
    Friend Sub ResizeTexts(ByRef values() As String, ByVal upperBound As Integer)
        ReDim Preserve values(upperBound)
    End Sub
End Module
