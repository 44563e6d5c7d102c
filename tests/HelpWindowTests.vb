Public Class HelpWindowOpenTests
    <Fact>
    Public Sub HelpWindowOpensOnTheSelectedTopicAndCancelClosesIt()
        FileTypeExtensions.FileExtensions = False : TopicTwoState.Selected = True
        BitmapCache.Selected = False : TopicFourState.Selected = False
        PageCacheTools.EnsureMinimumScreenSize()
        Using form As New RtfOptionsForm()
            form.OptionTwoRtf = "{\rtf1 Topic two}"
            HelpState.ActiveForm = form
            form.Show()
            ' The window can be made larger than its designed size.
            Assert.True(form.MaximumSize.Width > form.MinimumSize.Width AndAlso form.MaximumSize.Height > form.MinimumSize.Height)
            Assert.True(form.OptionTwo.Checked)
            Assert.Equal("Topic two", form.ResultBox.Text.Trim())
            Assert.True(form.Enabled)

            form.OnControlFocused(form.CancelButton, EventArgs.Empty)
            Assert.Equal(form.Name & "-" & form.CancelButton.Name, StatusFormat.StatusText)
            form.OnControlLostFocus(form.CancelButton, EventArgs.Empty)
            Assert.Equal("", StatusFormat.StatusText)

            form.OnCancelClick(form.CancelButton, EventArgs.Empty)
            Assert.Equal(DialogResult.Cancel, form.DialogResult)
            Assert.Null(HelpState.ActiveForm)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyTheNewlyCheckedTopicLoadsItsText()
        FileTypeExtensions.FileExtensions = False : TopicTwoState.Selected = False
        BitmapCache.Selected = False : TopicFourState.Selected = False
        Using form As New RtfOptionsForm()
            form.OptionOneRtf = "{\rtf1 One}"
            form.OptionFourRtf = "{\rtf1 Four}"
            form.Show()
            Assert.Equal("", form.ResultBox.Text)
            form.OptionFour.Checked = True
            Assert.Equal("Four", form.ResultBox.Text.Trim())
            form.OptionOne.Checked = True
            Assert.Equal("One", form.ResultBox.Text.Trim())
        End Using
    End Sub
End Class
