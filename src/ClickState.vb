Module ClickState
    Friend JustClicked As Boolean
End Module
