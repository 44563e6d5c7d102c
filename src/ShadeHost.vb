Module ShadeHost
    Friend ShadeForm As Form
End Module
