Module ImportQueue
    ''' <summary>
    ''' Files picked that are not yet known items, in the order they were picked.
    ''' </summary>
    Friend Paths As New List(Of String)

    Friend Sub Add(ByVal path As String)
        Paths.Add(path)
    End Sub
End Module
