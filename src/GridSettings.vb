Module GridSettings
    Friend GridLayer As Integer
End Module
