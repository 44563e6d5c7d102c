Module WindowedView
    Friend IsWindowed As Boolean
End Module
