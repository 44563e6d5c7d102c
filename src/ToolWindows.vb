Module ToolWindows
    Friend PaletteWindow As PaletteForm
End Module
