Module RecentFiles
    ''' <summary>
    ''' The recent files are ProjectInfo.ProjectList(1 to 8), newest first, kept in the session
    ''' file's slots. A file already listed moves to the top; the oldest falls off the end.
    ''' </summary>
    Friend Sub Add(ByVal path As String)
        Dim last As Integer = UBound(ProjectInfo.ProjectList)
        Dim found As Integer = last
        For i As Integer = 1 To last
            If String.Equals(ProjectInfo.ProjectList(i), path, StringComparison.OrdinalIgnoreCase) Then
                found = i
                Exit For
            End If
        Next
        For i As Integer = found To 2 Step -1
            ProjectInfo.ProjectList(i) = ProjectInfo.ProjectList(i - 1)
        Next
        ProjectInfo.ProjectList(1) = path
        Save()
    End Sub

    ''' <summary>
    ''' Stores the list with the user's settings.
    ''' </summary>
    Friend Sub Save()
        UserSettings.Save()
    End Sub
End Module
