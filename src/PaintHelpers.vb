Module PaintHelpers
    ''' <summary>
    ''' A file in the last-session data folder. The folder is created on first use so the session
    ''' can be saved into it.
    ''' </summary>
    Friend Function GetAppDataPath(ByVal fileName As String) As String
        System.IO.Directory.CreateDirectory(LastSessionPaths.DataFolder)
        Return System.IO.Path.Combine(LastSessionPaths.DataFolder, fileName)
    End Function
End Module
