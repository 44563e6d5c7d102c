Friend Module FrameBufferFactory
    Friend Sub AllocateScaleStyles(ByVal upperBound As Integer)
        ReDim RenderState.ScaleStyles(upperBound)
    End Sub
End Module
