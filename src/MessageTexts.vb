Module MessageTexts
    Friend EncryptedFile As String
    Friend FileMissing As String
    Friend NotFound As String
    Friend PreviousCaption As String
    Friend RepeatCaption As String
    Friend ScreenTooSmall As String
    Friend LeftOffset As Integer
    Friend Lengths As Integer()
End Module
