Module ConfigStore
    ''' <summary>
    ''' The stored settings are the last session's data files; on a first run there are none and
    ''' the defaults stay.
    ''' </summary>
    Friend Sub Load()
        Dim session As New SessionFile
        Dim loaded As Boolean
        session.LoadSession(loaded)
        session.Dispose()
    End Sub
End Module
