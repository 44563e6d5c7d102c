Module HelpState
    Friend ActiveForm As RtfOptionsForm
    Friend IsOpen As Boolean
End Module
