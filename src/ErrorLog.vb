Module ErrorLog
    ''' <summary>
    ''' Writes the error an On Error handler has caught to the trace log.
    ''' </summary>
    Friend Sub Record()
        Trace.WriteLine("Error " & Err.Number.ToString() & " at line " & Erl().ToString() & ": " & Err.Description)
    End Sub

    ''' <summary>
    ''' Writes an MCI error code and the text mciGetErrorString gave for it.
    ''' </summary>
    Friend Sub LogMciError(ByVal result As Integer, ByVal errorText As String)
        Trace.WriteLine("MCI error " & result.ToString() & ": " & errorText.TrimEnd(ChrW(0), " "c))
    End Sub
End Module
