Module TitleInfo
    Friend Caption As String
End Module
