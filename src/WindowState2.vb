Module WindowState2
    Friend ChangeCount As Integer
    Friend Combined As Integer
    Friend Count As Integer
    Friend Dialog As MainForm
    Friend Editor As MainForm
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
    Friend ToolsForm As MainForm
    Friend UpdateCount As Integer
    Friend UseLabelHeight As Boolean
    Friend ViewerForm As MainForm
    Friend ReadOnly Instance As New WindowRestorer
End Module
