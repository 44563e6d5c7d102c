Public Class PrintJobTests
    Private Shared Function PdfCount(ByVal folder As String) As Integer
        If Not IO.Directory.Exists(folder) Then Return 0
        Return IO.Directory.GetFiles(folder, "*.pdf").Length
    End Function

    <Fact>
    Public Sub PrintCommandOpensTheDialogThatListsThePdfPrinterAndPrintsAPage()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before As Integer = PdfCount(folder)
        Dim printers As New List(Of String)
        Dim papers As Integer
        ' The document takes its name from the main window's title box.
        IndexTable.TitleSource = New TextBox With {.Text = "Print test"}
        ' A live main window owns the dialog (an earlier test may have disposed its own).
        TimingState.MainWindow = New MainForm
        Dim poll As New Timer With {.Interval = 200}
        AddHandler poll.Tick, Sub()
                                  Dim dialog As MainForm2 = Application.OpenForms.OfType(Of MainForm2)().FirstOrDefault()
                                  If dialog Is Nothing OrElse Not dialog.IsPrintReady Then Exit Sub
                                  poll.Stop()
                                  For Each item As Object In dialog.TertiaryComboBox.Items
                                      printers.Add(item.ToString())
                                  Next
                                  dialog.TertiaryComboBox.SelectedItem = "PDF"
                                  papers = dialog.PrimaryComboBox.Items.Count
                                  dialog.PrintButton.PerformClick()
                                  dialog.ApplyButton.PerformClick()
                              End Sub
        poll.Start()
        PrintCommands.Print()
        poll.Dispose()

        Assert.Contains("PDF", printers)
        Assert.True(papers > 0)
        Dim waited As New Stopwatch()
        waited.Start()
        Do While PdfCount(folder) = before AndAlso waited.ElapsedMilliseconds < 30000
            Threading.Thread.Sleep(250)
        Loop
        Assert.True(PdfCount(folder) > before)
    End Sub

End Class
