Module FormRegistry
    Friend Preview As PrintPreviewForm
    Friend StartupDone As Boolean
    Friend ToolWindow As PaletteForm
End Module
