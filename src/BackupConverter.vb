Module BackupConverter
    ''' <summary>
    ''' An old backup (header 3) gets the current header (header 0) in front of its enciphered
    ''' body. Without the document cipher the body cannot be read, so the file stays as it is and
    ''' converted is False.
    ''' </summary>
    Friend Sub Convert(ByVal path As String, ByRef converted As Boolean)
        converted = False
        If CipherSettings.Algorithm Is Nothing Then Exit Sub
        Dim oldHeader As String = VersionPaths2.FormatHeaders(3)
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        Using output As New IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.Write)
            Dim header As Byte() = (New System.Text.ASCIIEncoding()).GetBytes(VersionPaths2.FormatHeaders(0))
            output.Write(header, 0, header.Length)
            output.Write(data, oldHeader.Length, data.Length - oldHeader.Length)
        End Using
        converted = True
    End Sub
End Module
