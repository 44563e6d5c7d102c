Friend Class SignatureForm

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
