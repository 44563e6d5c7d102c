Public Class MainWindowStartPathTests
    ' The start path (SessionInitializer, RunStartup) on a document given as argument 1. The
    ' document is refused with a message box, which the timer answers; the main window stays built.
    <Fact>
    Public Sub StartPathBuildsTheMainWindowAndItsCommandPanels()
        Dim document As String = System.IO.Path.GetTempFileName()
        System.IO.File.WriteAllText(document, "not a document")
        FileExtensions.CommandArgs = New String() {"App.exe", document}
        Dim messages As New List(Of String)
        Dim answer As Timer = StartedWindows.AnswerMessageBoxes(messages)
        ' As at a real start, no main window exists yet (an earlier test may have left one).
        TimingState.MainWindow = Nothing
        Dim session As New SessionInitializer
        PageCacheTools.EnsureMinimumScreenSize()
        session.Start()
        session.ApplyDefaults()
        session.InitializeSession()
        StartupRunner.RunStartup()
        answer.Dispose()
        Dim main As MainForm = TimingState.MainWindow
        Try
            Assert.Equal(1, messages.Count)
            Assert.EndsWith(" " & document, messages(0))
            ' The large layout follows the screen's working area (940 by 630 at least).
            Dim screen As Rectangle = SystemInformation.WorkingArea
            Assert.Equal(screen.Width >= 940 AndAlso screen.Height >= 630, ChartLayout.FitsScreen)
            Assert.True(main.IsLoaded)
            Assert.True(main.Enabled)
            Assert.Same(main.CommandPanel1, main.Groups(1))
            Assert.Same(main.ZipTextBox, main.SectionTextBoxes(MainForm.MaxSection))
            Assert.Same(main, ScreenHelper.MainWindow)
            Assert.Equal("ButtonPausaStampa", main.OpenButton.Name)
        Finally
            main.Dispose()
            System.IO.File.Delete(document)
        End Try
    End Sub

End Class
