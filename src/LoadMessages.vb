Module LoadMessages
    ''' <summary>
    ''' The message for a file that cannot be loaded: the text, the file's path, then the label and
    ''' caption of what was being loaded; withError adds the current error.
    ''' </summary>
    Friend Function FormatLoadError(ByVal text As String, ByVal filePath As String, ByVal label As String, ByVal caption As String, ByVal withError As Boolean) As String
        Dim message As String = text & vbCrLf & filePath & vbCrLf & vbCrLf & label & " " & caption
        If withError Then message = ErrorMessages.Compose(message, True)
        Return message
    End Function
End Module
