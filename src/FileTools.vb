Module FileTools
    ''' <summary>
    ''' Deletes the file if there is one. An empty name or a file that cannot be deleted is left.
    ''' </summary>
    Friend Sub SafeDelete(ByVal path As String)
        If String.IsNullOrEmpty(path) Then Exit Sub
        Try
            System.IO.File.Delete(path)
        Catch ex As System.IO.IOException
        Catch ex As System.UnauthorizedAccessException
        End Try
    End Sub
End Module
