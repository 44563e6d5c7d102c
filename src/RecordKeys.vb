Module RecordKeys
    ''' <summary>
    ''' The maker's key for the record streams; the key material is not part of the program.
    ''' </summary>
    Friend Key As Byte()
End Module
