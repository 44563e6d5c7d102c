Friend NotInheritable Class NodeTextInfo
    Friend Shared Text As String
End Class
