Module MainViewHost
    Friend Current As Form
End Module
