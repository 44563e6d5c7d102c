Module ProjectInfo
    Friend ToolBarHost As ToolBarHostForm
    Friend Const MaxProjectNameLength As Integer = 59
    Friend ProjectIds As Integer()
    Friend Const FirstProject As Integer = 1
    Friend ProjectCode As String = "51829"
    ''' <summary>
    ''' SessionFile saves indices 1 to 8. Index 0 is not stored in the session.
    ''' </summary>
    Friend ProjectList(8) As String
    ' Nothing in the program shows the about window, so it stays hidden.
    Friend AboutWindow As New Form
    Friend FormSize As Size
    Friend HostForm As MainForm
    Friend MainView As MainForm
    Friend Viewer As PreviewForm
End Module
