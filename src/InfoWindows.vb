Module InfoWindows
    Friend InfoWindow As Form
End Module
