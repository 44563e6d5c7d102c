Module FormHost
    Friend Editor As MainForm
End Module
