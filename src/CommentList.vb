Module CommentList
    Friend Comments As String()
End Module
