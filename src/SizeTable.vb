Module SizeTable
    Friend FontSizes As Single()
End Module
