Module DisplayManager
    ''' <summary>
    ''' Makes room for a whole text-style table read from slot 1: the old entries are discarded.
    ''' </summary>
    Friend Sub ResizeRecords(ByVal upperBound As Integer)
        ReDim FontStyleTable.FontEntries(upperBound)
    End Sub
End Module
