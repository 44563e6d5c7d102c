Friend Class PaletteForm

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Repaints the detail panel, at once when immediate is True.
    ''' </summary>
    Friend Sub RefreshView(ByVal immediate As Boolean)
        DetailPanel.Invalidate()
        If immediate Then DetailPanel.Update()
    End Sub
End Class
