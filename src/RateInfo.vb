Module RateInfo
    Friend Text As String
End Module
