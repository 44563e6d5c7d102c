Module PageState
    Friend CurrentPage As Integer
    Friend StartPage As Integer
End Module
