Module ColorBuffers
    Friend CaptionImage As ImageList
    Friend ChannelMode As Integer
    Friend ForeColors As Color()
    Friend Icons As Form
    Friend IsInitialized As Boolean
    Friend MainWindow As MainForm
    Friend MarkerForm As Form
    Friend Mode As Integer
    Friend ReloadRequested As Boolean
    Friend WipeMode As Integer
End Module
