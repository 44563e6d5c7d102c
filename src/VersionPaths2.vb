Module VersionPaths2
    Friend IsVersionLocked As Boolean
    Friend ScaleTable As Single()
    Friend ThresholdLevels(8) As Integer
    Friend VersionSuffixes As String()
End Module
