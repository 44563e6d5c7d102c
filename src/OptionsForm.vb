Friend Class OptionsForm

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
