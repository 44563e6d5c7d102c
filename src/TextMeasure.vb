Module TextMeasure
    ''' <summary>
    ''' The character height of a run of text in one font, measured as PreviewRenderer measures a
    ''' line: the first character other than a space, CR or LF that has a glyph, its height scaled
    ''' from font units to fontSize. With no such glyph the height is 1.8181819 × fontSize.
    ''' </summary>
    Friend Sub MeasureLineHeight(ByVal text As String, ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal fontIndex As Integer, ByVal fontName As String, ByVal fontSize As Single, ByRef height As Single)
        Dim charCode As Integer
        Dim found As Boolean
        Dim glyphPosition As Integer
        For position As Integer = firstIndex To lastIndex
            charCode = AscW(text.Substring(position, 1))
            If charCode <> 32 AndAlso charCode <> 13 AndAlso charCode <> 10 Then
                GlyphLookup.FindGlyph(fontIndex, fontName, charCode, found, glyphPosition)
                If found Then
                    height = CSng(GlyphCellHeights.Values(glyphPosition)) / CSng(GlyphUnits.Values(glyphPosition)) * fontSize
                    Exit Sub
                End If
            End If
        Next
        height = 1.8181819F * fontSize
    End Sub
End Module
