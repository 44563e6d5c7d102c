''' <summary>
''' A text entry that starts with HeaderText and takes at most MaxLength characters. OK keeps
''' the text in EnteredText.
''' </summary>
Friend Class SummaryForm

    Friend Mode As Integer
    Friend HeaderText As String
    Friend MaxLength As Integer
    Friend EnteredText As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub OnFormLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        EntryTextBox.MaxLength = MaxLength
        EntryTextBox.Text = HeaderText
    End Sub

    Friend Sub OnOkClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        EnteredText = EntryTextBox.Text
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Friend Sub OnCancelClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
