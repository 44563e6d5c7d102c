Module ActiveShades
    Friend BackColor As Color
End Module
