Module ProjectFileMetadata
    Friend CurrentPage As Integer
    Friend MaxEntries As Integer
    Friend TutorialWindow As TutorialForm
    ''' <summary>
    ''' Holds 6 elements; SessionInitializer resets indices 1 to 5.
    ''' </summary>
    Friend Values(5) As String
    Friend VideoVolume As Integer
    ''' <summary>
    ''' Nothing until RecoveryHelpers.InitData(1, ...) creates it on first use.
    ''' </summary>
    Friend HeaderData As Byte()
End Module
