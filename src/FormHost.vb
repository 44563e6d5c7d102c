Module FormHost
    Friend Editor As Form
End Module
