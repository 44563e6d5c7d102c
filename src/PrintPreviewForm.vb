Friend Class PrintPreviewForm

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The owned window stays above its owner and is minimized and closed with it.
    ''' </summary>
    Friend Sub SetOwnerForm(ByVal ownerForm As System.Windows.Forms.Form)
        Me.Owner = ownerForm
    End Sub
End Class
