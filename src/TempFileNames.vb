Module TempFileNames
    ''' <summary>
    ''' Returns folder\prefix{n}extension for the first n from 1 whose file does not exist.
    ''' </summary>
    Friend Sub GetUnique(ByVal folder As String, ByVal prefix As String, ByVal extension As String, ByRef path As String)
        Dim number As Integer = 1
        Do
            path = System.IO.Path.Combine(folder, prefix & number & extension)
            number += 1
        Loop While System.IO.File.Exists(path)
    End Sub
End Module
