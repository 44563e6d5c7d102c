Module LaunchFile
    Friend Name As String
End Module
