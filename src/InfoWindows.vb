Module InfoWindows
    ' Nothing in the program shows the info window, so its tips panel stays hidden.
    Friend InfoWindow As New MessageForm
End Module
