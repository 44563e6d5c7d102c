''' <summary>
''' Declares two plain data structures, a grid layout record and a rectangle record, with no
''' methods, so every rule about their fields lives in the code that fills them.
''' </summary>
Module LayoutModule

    ''' <summary>
    ''' GridLayout is a value type, so assigning it copies every field and edits to the copy never
    ''' reach the original.
    ''' </summary>
    Friend Structure GridLayout
        Friend Enabled As Boolean
        Friend Left As Integer
        Friend Height As Integer
        Friend Columns As Integer
        Friend Rows As Integer
        Friend CellWidth As Integer
        Friend CellHeight As Integer
        Friend SpacingX As Integer
        Friend SpacingY As Integer
        Friend MarginX As Integer
        Friend MarginY As Integer
        ''' <summary>
        ''' Nothing here keeps Current or Selected within the range Count implies.
        ''' </summary>
        Friend Count As Integer
        Friend Current As Integer
        Friend Selected As Integer
        Friend AutoSize As Boolean
        ''' <summary>
        ''' First and Last come in pairs for shapes, events, links, marks and cells, with no check
        ''' that First stays at or below Last.
        ''' </summary>
        Friend FirstShape As Integer
        Friend LastShape As Integer
        Friend FirstEvent As Integer
        Friend LastEvent As Integer
        Friend FirstLink As Integer
        Friend LastLink As Integer
        Friend FirstMark As Integer
        Friend LastMark As Integer
        Friend FirstCell As Integer
        Friend LastCell As Integer
    End Structure

    ''' <summary>
    ''' Bounds, like GridLayout, is a value type.
    ''' </summary>
    Friend Structure Bounds
        Friend Width As Integer
        Friend Top As Integer
        Friend Left As Integer
        Friend Height As Integer
    End Structure

End Module
