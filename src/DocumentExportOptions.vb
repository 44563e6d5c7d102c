Module DocumentExportOptions
    Friend Count2 As Integer
    Friend ExportedPages As Integer
End Module
