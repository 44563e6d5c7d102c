Module UserSettings
    ''' <summary>
    ''' The user's settings are kept in the last session's data files (ConfigStore.Load reads
    ''' them back at start); this writes them now.
    ''' </summary>
    Friend Sub Save()
        Dim session As New SessionFile
        Dim saved As Boolean
        session.SaveSession(saved)
        session.Dispose()
    End Sub
End Module
