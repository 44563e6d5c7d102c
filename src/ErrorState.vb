Module ErrorState
    ''' <summary>
    ''' Clears the error an On Error handler has dealt with, so it is not seen by later checks of Err.
    ''' </summary>
    Friend Sub Clear()
        Err.Clear()
    End Sub
End Module
