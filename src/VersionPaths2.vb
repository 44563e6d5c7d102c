Module VersionPaths2
    Friend IsVersionLocked As Boolean
    Friend PointYs As Single()
    Friend ThresholdLevels(8) As Integer
    Friend FormatHeaders As String()
End Module
