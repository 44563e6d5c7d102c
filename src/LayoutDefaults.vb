Module LayoutDefaults
    Friend AreaWidth As Integer
    Friend IsCompact As Boolean
    Friend IsCustom As Boolean
    Friend LabelCount As Short
    Friend Mp3Volume As Integer
    Friend ReservedTime As Integer
    Friend Updating As Boolean
    Friend VideoFileNames As String()
End Module
