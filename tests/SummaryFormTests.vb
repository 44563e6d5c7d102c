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

    ' A report title that fills the 40 characters alone leaves no room for the document
    ' title, and the summary still opens.
    <Fact>
    Public Sub ALongReportTitleLeavesOutTheDocumentTitle()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Try
            ValidationState.Messages(50) = ""
            DocumentInfo.Title = "Song"
            CallCounter.ReportTitle = "Summary of the selected cells on this page"
            CellValue.CurrentPageNumber = 7
            Dim header As String = Nothing
            Dim answer As New Timer With {.Interval = 100}
            AddHandler answer.Tick, Sub()
                                        Dim dialog As SummaryForm = PathSeparators.SummaryDialog
                                        If dialog Is Nothing OrElse Not dialog.Visible Then Exit Sub
                                        answer.Stop()
                                        header = dialog.EntryTextBox.Text
                                        dialog.CancelButton.PerformClick()
                                    End Sub
            answer.Start()
            TextDrawing.ShowSummaryReport()
            answer.Dispose()
            Assert.Equal("  -  Summary of the selected cells on this page 7", header)
        Finally
            ' The summary's refresh opened the tools palette over this window.
            ToolWindows.PaletteWindow.Dispose()
            ToolWindows.PaletteWindow = Nothing
            main.Dispose()
        End Try
    End Sub
End Class
