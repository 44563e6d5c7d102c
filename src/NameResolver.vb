Module NameResolver
    ''' <summary>
    ''' The full path of a catalog entry's file: a relative name is taken from the folder of the
    ''' open document.
    ''' </summary>
    Friend Sub Resolve(ByVal entryIndex As Integer, ByVal fileName As String, ByRef path As String)
        If fileName Is Nothing Then fileName = ""
        path = fileName
        If fileName.Length = 0 OrElse IO.Path.IsPathRooted(fileName) Then Exit Sub
        If String.IsNullOrEmpty(ScaleTracker.CurrentFile) Then Exit Sub
        path = IO.Path.Combine(IO.Path.GetDirectoryName(ScaleTracker.CurrentFile), fileName)
    End Sub
End Module
