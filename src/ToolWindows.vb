Module ToolWindows
    Friend PaletteWindow As PagedToolbarForm
End Module
