Module ViewRefresher
    ''' <summary>
    ''' Shows the cell of itemIndex, just drawn into the buffer, on the viewer's canvas: with
    ''' invalidate the whole canvas is marked for repaint, with immediate it is painted now.
    ''' </summary>
    Friend Sub RefreshView(ByVal invalidate As Boolean, ByVal immediate As Boolean, ByVal itemIndex As Integer)
        If MainForms.Viewer Is Nothing Then Exit Sub
        If invalidate Then MainForms.Viewer.CanvasPanel.Invalidate()
        If immediate Then MainForms.Viewer.CanvasPanel.Update()
    End Sub
End Module
