Module PreviewRefresher
    ''' <summary>
    ''' Repaints the previews of the open preview windows: mode 1 asks for the repaint, mode 2
    ''' paints them at once.
    ''' </summary>
    Friend Sub Refresh(ByVal mode As Integer)
        If ToolBarState.IsOpen() Then
            ProjectInfo.ToolBarHost.Preview.Invalidate()
            If mode = 2 Then ProjectInfo.ToolBarHost.Preview.Update()
        End If
        If PreviewState.IsOpen() Then
            PreviewForms.Main.Preview.Invalidate()
            If mode = 2 Then PreviewForms.Main.Preview.Update()
        End If
    End Sub
End Module
