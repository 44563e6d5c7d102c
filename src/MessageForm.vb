''' <summary>
''' Shows Text as a message, or with Mode 1 as the prompt of a text entry.
''' </summary>
Friend Class MessageForm

    Friend Mode As Integer
    Friend DialogStyle As Integer
    Friend OwnerLeft As Integer
    Friend OwnerTop As Integer
    Friend ItemIndex As Integer
    Friend PageIndex As Integer
    Friend FieldIndex As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub OnFormLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessageLabel.Text = Me.Text
        EntryTextBox.Visible = Mode = 1
        CancelButton.Visible = Mode = 1
        ' A message opens at the owner's position; a text entry stays centred on the screen.
        If Mode <> 1 Then
            Me.Location = New System.Drawing.Point(OwnerLeft, OwnerTop)
        End If
    End Sub

    Friend Sub OnOkClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Friend Sub OnCancelClicked(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Shows or hides the tips panel; a shown panel is brought to the front and repainted.
    ''' </summary>
    Friend Sub ShowTips(ByVal show As Boolean)
        TipsPanel.Visible = show
        If show Then
            TipsPanel.BringToFront()
            TipsPanel.Refresh()
        End If
    End Sub
End Class
