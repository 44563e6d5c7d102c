Module Delay
    ''' <summary>
    ''' Waits the given milliseconds while the window keeps handling its messages.
    ''' </summary>
    Friend Sub Wait(ByVal milliseconds As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do While clock.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Module
