Module StyleLoader
    ''' <summary>
    ''' Takes a copy of a list style to lay out; the item arrays stay shared with the table.
    ''' </summary>
    Friend Sub LoadStyle(ByRef style As TextRenderModule.ControlStyle, ByVal source As TextRenderModule.ControlStyle)
        style = source
    End Sub
End Module
