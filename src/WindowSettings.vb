Module WindowSettings
    Friend CaptionIndex As Integer
    Friend IsRestored As Boolean
    Friend ShowListPane As Boolean
    Friend ItemKinds As Integer()
End Module
