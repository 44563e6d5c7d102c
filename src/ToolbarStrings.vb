Module ToolbarStrings
    Friend ScrolledTotal As Integer
    Friend Entries As ToolbarEntry()
    Friend FileNames As ToolbarFileSet()
    Friend FileVersion As Integer
    Friend Flags As Integer()
    Friend Lists As ToolbarListArea()
    Friend Styles As ToolbarPointStyle()

    Friend Structure ToolbarEntry
        Friend Kind As Integer
        Friend Mode As Integer
        Friend Caption As String
    End Structure

    ''' <summary>
    ''' FileName and FileNumber are read 1-based, in steps of 5 up to 80; FileNumber -1 is no file.
    ''' </summary>
    Friend Structure ToolbarFileSet
        Friend FileName() As Integer
        Friend FileNumber() As Integer
    End Structure

    Friend Structure ToolbarListArea
        Friend Column As Integer
        Friend Row As Integer
        Friend ColumnSpan As Integer
        Friend RowSpan As Integer
    End Structure

    Friend Structure ToolbarPointStyle
        Friend PointX() As Integer
        Friend PointY() As Integer
    End Structure
End Module
