Module CommentList
    Friend Comments(50) As String
End Module
