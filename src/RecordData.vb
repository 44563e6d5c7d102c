Module RecordData
    ''' <summary>
    ''' The bytes of the document block last opened by ResourceLoader.OpenResource.
    ''' </summary>
    Friend Blob As Byte()
End Module
