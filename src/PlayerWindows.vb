Module PlayerWindows
    Friend FloatingPlayer As Form
End Module
