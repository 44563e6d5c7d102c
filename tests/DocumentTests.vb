Public Class DocumentTests
    ' LoadFile refuses a missing file, an unknown header and, without the maker's cipher, a
    ' document of a known header; each refusal shows one message, closes the file and leaves no
    ' current document. The header list is the test's own (the program's list is not shipped).
    <Fact>
    Public Sub LoadFileRefusesMissingUnknownAndEncipheredDocuments()
        Dim messages As New List(Of String)
        VersionPaths2.FormatHeaders = New String() {"DOC/1/", "DOC/2/", "DOC/3/", "OLD/4/"}
        EffectDefaults.Flags = New Boolean(16) {}
        CipherSettings.Algorithm = Nothing
        ScaleTracker.CurrentFile = ""
        Dim missing As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "no-such-document")
        Dim unknown As String = System.IO.Path.GetTempFileName()
        Dim enciphered As String = System.IO.Path.GetTempFileName()
        System.IO.File.WriteAllText(unknown, "XYZ/1/body")
        System.IO.File.WriteAllText(enciphered, "DOC/2/body")
        Dim answer As Timer = StartedWindows.AnswerMessageBoxes(messages)
        Try
            FileLoader.LoadFile(missing)
            FileLoader.LoadFile(unknown)
            FileLoader.LoadFile(enciphered)
        Finally
            answer.Dispose()
            System.IO.File.Delete(unknown)
            System.IO.File.Delete(enciphered)
        End Try
        Assert.Equal(3, messages.Count)
        Assert.EndsWith(" " & missing, messages(0))
        Assert.EndsWith(" " & unknown, messages(1))
        Assert.StartsWith(" " & enciphered & vbCrLf, messages(2))
        Assert.Equal("", ScaleTracker.CurrentFile)
    End Sub

    <Fact>
    Public Sub ItemCountRunsToTheLastUsedSlot()
        Array.Clear(ItemTexts.Titles, 0, ItemTexts.Titles.Length)
        ItemTexts.Titles(1) = "a"
        ItemTexts.Titles(3) = "c"
        Dim count As Integer
        ItemCounter.GetItemCount(count)
        Assert.Equal(3, count)
        Array.Clear(ItemTexts.Titles, 0, ItemTexts.Titles.Length)
        ItemCounter.GetItemCount(count)
        Assert.Equal(0, count)
    End Sub
End Class
