Module DrawContext
    Friend Target As Graphics
End Module
