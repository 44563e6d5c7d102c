Module StyleStorage
    ''' <summary>
    ''' A fresh hatch style table; its slots run from 1 to count.
    ''' </summary>
    Friend Sub Allocate(ByVal count As Integer)
        ReDim ShapeFileFormat.Styles(count)
    End Sub
End Module
