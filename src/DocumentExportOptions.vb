Module DocumentExportOptions
    Friend DeselectCount As Integer
    Friend ExportedPages As Integer
End Module
