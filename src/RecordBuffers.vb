Module RecordBuffers
    ''' <summary>
    ''' Sizes the slide records for entries 1 to count; the old records are dropped.
    ''' </summary>
    Friend Sub Allocate(ByVal count As Integer)
        ReDim SlideStore.Records(count)
    End Sub
End Module
