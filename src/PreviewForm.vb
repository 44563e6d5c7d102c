Friend Class PreviewForm

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
