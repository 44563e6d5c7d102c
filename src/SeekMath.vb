Module SeekMath
    ''' <summary>
    ''' A seek of delta steps, each of scale seconds.
    ''' </summary>
    Friend Sub ScaleOffset(ByVal scale As Double, ByVal delta As Integer, ByRef offset As Double)
        offset = scale * delta
    End Sub
End Module
