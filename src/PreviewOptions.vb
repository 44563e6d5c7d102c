Module PreviewOptions
    Friend AutoRefresh As Boolean
End Module
