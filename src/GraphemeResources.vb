Module GraphemeResources
    Friend FontNames As String()
    Friend MarginTop As Single
    Friend Scale As Single
    Friend Strings As String()
End Module
