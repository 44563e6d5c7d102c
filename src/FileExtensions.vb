Module FileExtensions
    Friend CommandArgs As String()
    Friend IsFilterEnabled As Boolean
    Friend Landscape As Boolean
    Friend SlotFiles(8) As String
End Module
