Module EditorState
    Friend Changed As Boolean
    Friend CurrentStyle As Integer
    Friend IsModified As Boolean
    Friend SingleCharAdjust As Boolean
End Module
