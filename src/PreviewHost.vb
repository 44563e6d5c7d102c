Module PreviewHost
    Friend Viewer As Form
End Module
