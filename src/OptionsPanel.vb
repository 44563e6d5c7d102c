Module OptionsPanel
    Friend Instance As OptionsForm
End Module
