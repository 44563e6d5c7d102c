Module MapDocumentSettings
    Friend DisabledButtonColor As Color
    Friend LoadedCount As Integer
End Module
