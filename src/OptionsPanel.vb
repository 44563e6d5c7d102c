Module OptionsPanel
    Friend Instance As Form
End Module
