Module ErrorMessages
    ''' <summary>
    ''' The message shown when a step fails: the step's own text, then the current error's
    ''' description, and its number when withNumber is set.
    ''' </summary>
    Friend Function Compose(ByVal context As String, ByVal withNumber As Boolean) As String
        Dim message As String = context & vbCrLf & vbCrLf & Err.Description
        If withNumber Then message &= " (" & Err.Number.ToString() & ")"
        Return message
    End Function
End Module
