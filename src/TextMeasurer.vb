Module TextMeasurer
    ''' <summary>
    ''' A message text followed by the value it is about (a path, a number); withError adds the
    ''' current error's description and number.
    ''' </summary>
    Friend Function FormatMessage(ByVal text As String, ByVal value As String, ByVal withError As Boolean) As String
        Dim message As String = text & " " & value
        If withError Then message = ErrorMessages.Compose(message, True)
        Return message
    End Function

    ''' <summary>
    ''' The text of key in language file number language (lines "key=text", LanguageStore.Load);
    ''' without that file or line the key itself. withError as in FormatMessage.
    ''' </summary>
    Friend Function GetLocalizedText(ByVal language As Integer, ByVal key As String, ByVal withError As Boolean) As String
        Dim text As String = key
        If RichTextDefaults.Languages IsNot Nothing AndAlso language >= 0 AndAlso language <= UBound(RichTextDefaults.Languages) Then
            If RichTextDefaults.Languages(language).Words IsNot Nothing Then
                For Each line As String In RichTextDefaults.Languages(language).Words
                    If line.StartsWith(key & "=", StringComparison.Ordinal) Then
                        text = line.Substring(key.Length + 1)
                        Exit For
                    End If
                Next
            End If
        End If
        If withError Then text = ErrorMessages.Compose(text, True)
        Return text
    End Function
End Module
