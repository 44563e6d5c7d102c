Module InfoWindows
    Friend InfoWindow As MessageForm
End Module
