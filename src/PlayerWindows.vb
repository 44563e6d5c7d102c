Module PlayerWindows
    Friend FloatingPlayer As Form_music
End Module
