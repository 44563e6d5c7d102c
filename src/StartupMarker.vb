Module StartupMarker
    Friend MarkerFileName As String
End Module
