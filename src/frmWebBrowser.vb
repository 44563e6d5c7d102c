Friend Class frmWebBrowser

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
