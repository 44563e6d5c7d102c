Module ToolBarState
    ''' <summary>
    ''' True while the tool bar host window exists and is shown.
    ''' </summary>
    Friend Function IsOpen() As Boolean
        Return ProjectInfo.ToolBarHost IsNot Nothing AndAlso ProjectInfo.ToolBarHost.Visible
    End Function
End Module
