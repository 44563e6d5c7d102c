Module ToolState
    Friend CurrentTool As Integer
    Friend Index As Integer
    Friend ModeWidth As Integer
    Friend NeedsLayout As Boolean
End Module
