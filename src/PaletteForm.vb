Friend Class PaletteForm

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
