Imports System.IO

Module FileCopier
    ''' <summary>
    ''' Copies sourcePath to a new temporary file. tempCreated tells whether the file was made and
    ''' copied whether the data reached it; a failed copy removes the temporary file again.
    ''' </summary>
    Friend Sub CopyToTemp(ByVal sourcePath As String, ByRef copied As Boolean, ByRef tempCreated As Boolean, ByRef tempPath As String)
        copied = False
        tempCreated = False
        tempPath = Path.GetTempFileName()
        tempCreated = File.Exists(tempPath)
        If Not tempCreated Then Exit Sub
        Try
            File.Copy(sourcePath, tempPath, True)
            copied = True
        Catch ex As IOException
            File.Delete(tempPath)
        Catch ex As UnauthorizedAccessException
            File.Delete(tempPath)
        End Try
    End Sub
End Module
