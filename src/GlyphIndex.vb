Module GlyphIndex
    ''' <summary>
    ''' Looks a glyph up by character code, font index and font name in parallel 1-based tables
    ''' kept in that key order. position is the entry found, or else the last entry whose key sorts
    ''' before the one sought (0 when none does), after which a new entry belongs.
    ''' </summary>
    Friend Sub Find(ByVal codes() As Integer, ByVal code As Integer, ByVal fontIndexes() As Integer, ByVal fontIndex As Integer, ByVal fontNames() As String, ByVal fontName As String, ByRef found As Boolean, ByRef position As Integer)
        Dim order As Integer
        found = False
        position = 0
        If codes Is Nothing Then Exit Sub
        For i As Integer = 1 To UBound(codes)
            order = codes(i).CompareTo(code)
            If order = 0 Then order = fontIndexes(i).CompareTo(fontIndex)
            If order = 0 Then order = String.CompareOrdinal(fontNames(i), fontName)
            If order > 0 Then Exit Sub
            position = i
            If order = 0 Then
                found = True
                Exit Sub
            End If
        Next
    End Sub
End Module
