Module ToolState
    Friend CurrentTool As Integer
    Friend Index As Integer
    Friend ModeValue As Integer
    Friend NeedsLayout As Boolean
End Module
