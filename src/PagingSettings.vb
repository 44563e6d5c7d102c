Module PagingSettings
    Friend TotalPages As Integer
End Module
