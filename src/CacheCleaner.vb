Imports System.IO

Module CacheCleaner
    ''' <summary>
    ''' Empties a file cache slot: its copied file is deleted and both paths are cleared.
    ''' </summary>
    Friend Sub ReleaseSlot(ByVal slot As Integer)
        Dim target As String = CachePaths.Targets(slot)
        If Not String.IsNullOrEmpty(target) AndAlso File.Exists(target) Then
            Try
                File.Delete(target)
            Catch ex As IOException
                ' A file still in use stays behind; the slot is freed anyway.
            End Try
        End If
        FileCache.SourcePaths(slot) = ""
        CachePaths.Targets(slot) = ""
    End Sub
End Module
