Module PenArrays
    ''' <summary>
    ''' Makes room for a whole pen table read from slot 1: the old entries are discarded.
    ''' </summary>
    Friend Sub ResizePens(ByVal upperBound As Integer)
        ReDim FontCatalog.Pens(upperBound)
    End Sub
End Module
