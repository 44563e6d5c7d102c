Module ViewerHost
    Friend Viewer As MainForm
End Module
