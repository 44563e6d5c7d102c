Module EditorHost
    Friend Editor As MainForm
End Module
