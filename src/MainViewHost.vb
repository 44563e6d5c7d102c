Module MainViewHost
    Friend Current As MainForm
End Module
