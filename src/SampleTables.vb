''' <summary>
''' One program-wide Integer array, Nothing until allocated with ReDim or assignment.
''' </summary>
Module SampleTables
    Friend Samples() As Integer
End Module
