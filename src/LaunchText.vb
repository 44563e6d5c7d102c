Module LaunchText
    Friend Title As String
End Module
