Module ShapeArrays
    ''' <summary>
    ''' Keeps the existing shapes up to the new bound, as FileLoaderHelpers.ResizeArray does for
    ''' the other clip arrays.
    ''' </summary>
    Friend Sub ResizeShapes(ByRef shapes() As Region, ByVal upperBound As Integer)
        ReDim Preserve shapes(upperBound)
    End Sub
End Module
