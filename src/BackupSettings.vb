Module BackupSettings
    Friend BorderColor As Color
    Friend IsDirty As Boolean
    Friend IsEnabled As Boolean
    Friend LastBackupPath As String
    Friend RecentIndices(8) As Integer
    Friend SavedCount As Integer
End Module
