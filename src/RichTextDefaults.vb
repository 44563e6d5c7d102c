Module RichTextDefaults
    Friend BreakPositions As Integer()
    Friend Controls As TextRenderModule.ControlStyle()
    Friend FirstIndent As Integer
    Friend IsLoaded As Boolean
    Friend Languages As LanguageWords()
    Friend Palettes As ItemPalette()
    Friend Parameters As Single()
    Friend Styles(500) As TextRenderModule.ControlStyle

    ''' <summary>
    ''' One language's word list, one word a line of its file.
    ''' </summary>
    Friend Structure LanguageWords
        Friend Words As String()
    End Structure

    ''' <summary>
    ''' The colours of a palette, indexed by item.
    ''' </summary>
    Friend Structure ItemPalette
        Friend ForeColors As Color()
        Friend BackColors As Color()
        Friend LineColors As Color()
    End Structure
End Module
