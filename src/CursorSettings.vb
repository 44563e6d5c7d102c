Module CursorSettings
    Friend StepSize As Integer
End Module
