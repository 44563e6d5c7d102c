Friend Class PageEditorForm

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
