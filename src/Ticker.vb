Module Ticker
    Friend Level As Single
End Module
