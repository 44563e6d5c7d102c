Module WindowSizing
    ''' <summary>
    ''' The window size that gives a client area of clientSize, with the given border widths.
    ''' </summary>
    Friend Sub AddBorders(ByVal borderX As Integer, ByVal borderY As Integer, ByVal clientSize As Size, ByRef windowSize As Size)
        windowSize = New Size(clientSize.Width + borderX, clientSize.Height + borderY)
    End Sub
End Module
