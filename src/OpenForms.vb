Module OpenForms
    Friend PreviewWindow As PrintPreviewForm
End Module
