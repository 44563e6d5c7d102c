Module MainView
    ''' <summary>
    ''' Redraws the main view; before it exists there is nothing to draw.
    ''' </summary>
    Friend Sub Redraw()
        If ProjectInfo.MainView Is Nothing Then Exit Sub
        ProjectInfo.MainView.Redraw()
    End Sub
End Module
