Module WindowState2
    Friend ChangeCount As Integer
    Friend Combined As Integer
    Friend Count As Integer
    Friend HandOverTracks As Boolean
    Friend IsFirstRun As Boolean
    Friend IsFullScreen As Boolean
    Friend IsHidden As Boolean
    Friend IsMaximized As Boolean
    Friend IsMaximizedView As Boolean
    Friend IsReady As Boolean
    Friend IsVisible As Boolean
    Friend LoadCount As Integer
    Friend OpenCount As Integer
    Friend OwnerForm As Form
    Friend PreviewWindow As MainForm2
    Friend RedrawCount As Integer
    Friend UpdateCount As Integer
    Friend UseLabelHeight As Boolean
End Module
