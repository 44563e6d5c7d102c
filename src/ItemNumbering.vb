Module ItemNumbering
    ''' <summary>
    ''' prefixes(1 to count) put before the listed items: numbering style 0 has none, any other
    ''' numbers them "1. ", "2. " and so on.
    ''' </summary>
    Friend Sub BuildPrefixes(ByVal count As Integer, ByVal numberingStyle As Integer, ByRef prefixes() As String)
        ReDim prefixes(count)
        For i As Integer = 1 To count
            prefixes(i) = If(numberingStyle = 0, "", i.ToString() & ". ")
        Next
    End Sub
End Module
