Module DocumentState
    Friend IsHexFormat As Boolean
    Friend Version As Integer

    ''' <summary>
    ''' Forgets the loaded document's format, as after a failed read. Version counts changes, so it
    ''' moves on and views rendered for the old document are rebuilt.
    ''' </summary>
    Friend Sub Reset()
        IsHexFormat = False
        Version += 1
    End Sub
End Module
