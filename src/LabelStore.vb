Module LabelStore
    ''' <summary>
    ''' A fresh label style table; its slots run from 1 to count.
    ''' </summary>
    Friend Sub ResizeLabels(ByVal count As Integer)
        ReDim MeasurementSet.Labels(count)
    End Sub
End Module
