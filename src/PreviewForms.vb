Module PreviewForms
    Friend Main As ToolBarHostForm
End Module
