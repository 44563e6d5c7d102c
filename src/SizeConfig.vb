Module SizeConfig
    Friend RequestedHeight As Integer
End Module
