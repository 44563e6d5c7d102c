Module PathSeparators
    Friend BaseCount As Integer
    Friend Codes As Integer()
    Friend CryptoProvider As System.Security.Cryptography.SymmetricAlgorithm
    Friend GroupNameOffsets As Short()
    Friend Level As Single
    Friend MarkerOffsetX As Integer
    Friend ShiftX As Integer
    Friend SummaryDialog As SummaryForm
    Friend UseCount As Integer
End Module
