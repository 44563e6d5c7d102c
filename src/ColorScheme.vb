Module ColorScheme
    Friend FormBackColor As Color
End Module
