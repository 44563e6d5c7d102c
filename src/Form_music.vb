Friend Class Form_music

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
