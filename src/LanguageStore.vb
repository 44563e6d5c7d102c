Module LanguageStore
    ''' <summary>
    ''' Each file of the Languages folder under the install folder is one language, one word a
    ''' line, in file-name order from index 0; without the folder no language is loaded.
    ''' </summary>
    Friend Sub Load()
        Dim folder As String = System.IO.Path.Combine(DrawTileImage.InstallFolder, LanguageFiles.FolderName)
        If Not System.IO.Directory.Exists(folder) Then Exit Sub
        Dim files() As String = System.IO.Directory.GetFiles(folder)
        Array.Sort(files, StringComparer.OrdinalIgnoreCase)
        ReDim RichTextDefaults.Languages(files.Length - 1)
        Dim i As Integer
        For i = 0 To files.Length - 1
            RichTextDefaults.Languages(i).Words = System.IO.File.ReadAllLines(files(i))
        Next
    End Sub
End Module
