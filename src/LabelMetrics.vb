Module LabelMetrics
    Friend Height As Integer
End Module
