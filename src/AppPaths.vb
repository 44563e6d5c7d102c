Module AppPaths
    ''' <summary>
    ''' Folder 0 is the install folder, folder 1 its audio folder. A rooted file name is returned
    ''' as it is.
    ''' </summary>
    Friend Function Combine(ByVal folder As Integer, ByVal fileName As String) As String
        Dim basePath As String = DrawTileImage.InstallFolder
        If folder = 1 Then basePath = System.IO.Path.Combine(basePath, frameTick.AudioFolder)
        Return System.IO.Path.Combine(basePath, fileName)
    End Function
End Module
