Module LayoutSync
    Friend AppliedVersion As Integer
End Module
