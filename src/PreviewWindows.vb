Module PreviewWindows
    Friend Preview As PreviewForm
End Module
