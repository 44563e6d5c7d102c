Module ChartHost
    Friend Chart As MainForm
End Module
