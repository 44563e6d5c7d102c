Module MapDocumentSettings
    Friend DisabledButtonColor As Color
    Friend ShadowHeight As Integer
End Module
