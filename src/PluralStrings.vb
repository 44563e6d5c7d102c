Module PluralStrings
    Friend SeveralItems As String
End Module
