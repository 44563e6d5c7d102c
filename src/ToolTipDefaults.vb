Module ToolTipDefaults
    Friend Canvas As Graphics
    Friend NormalForeColor As Color
End Module
