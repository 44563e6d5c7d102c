Module MessageTexts
    Friend EncryptedFile As String
    Friend FileMissing As String
    Friend NotFound As String
    Friend PreviousCaption As String
    Friend RepeatCaption As String
    Friend ScreenTooSmall As String
    Friend SavedLeftMargin As Integer
    Friend Lengths As Integer()
    ''' <summary>
    ''' Texts by message number (85, 90 and 91 are asked for).
    ''' </summary>
    Friend Numbered(91) As String
End Module
