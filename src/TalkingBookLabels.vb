Module TalkingBookLabels
    Friend CancelCaption As String
End Module
