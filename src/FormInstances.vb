Module FormInstances
    Friend Main As MainForm
End Module
