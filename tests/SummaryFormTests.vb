Public Class SummaryFormTests
    <Fact>
    Public Sub OkReturnsOkAndKeepsTheEnteredText()
        Using dialog As New SummaryForm()
            dialog.Mode = 1
            dialog.HeaderText = "Title"
            dialog.MaxLength = 40
            AddHandler dialog.Shown, Sub(s, e)
                                         dialog.EntryTextBox.Text = dialog.EntryTextBox.Text & " 2"
                                         dialog.OkButton.PerformClick()
                                     End Sub
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Equal("Title 2", dialog.EnteredText)
            Assert.Equal(40, dialog.EntryTextBox.MaxLength)
        End Using
    End Sub
End Class
