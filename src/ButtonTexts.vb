Module ButtonTexts
    Friend ConfirmCaption As String
    Friend Indexes As Integer()
    Friend NextCaption As String
End Module
