''' <summary>
''' Asks for a size. OK keeps it in SelectedSize.
''' </summary>
Friend Class ArchiveDialog

    Friend SelectedSize As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub OnOkClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        SelectedSize = CInt(SizeUpDown.Value)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Friend Sub OnCancelClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
