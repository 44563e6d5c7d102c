Module BookmarkPaths
    Friend PurchasedFolder As String
End Module
