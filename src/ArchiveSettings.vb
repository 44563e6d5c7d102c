Module ArchiveSettings
    Friend Instance As New SliderSetting
    Friend ArchiveFlags As Integer
    Friend ArchiveVersion As Integer
    Friend ArchivedItemCount As Integer
    Friend Dialog As ArchiveDialog
    Friend IsArchiveEnabled As Boolean
End Module
