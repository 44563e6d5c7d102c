Module MciMessages
    Friend CommandNames As String()
End Module
