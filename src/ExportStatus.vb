Module ExportStatus
    ''' <summary>
    ''' After a failed export: drops a checksum run left open and releases the encoder files, so
    ''' the next export opens and checks them again.
    ''' </summary>
    Friend Sub Reset()
        If ChecksumHolder.Instance IsNot Nothing Then
            ChecksumHolder.Instance.Dispose()
            ChecksumHolder.Instance = Nothing
        End If
        If OggEncoderLock.Stream IsNot Nothing Then
            OggEncoderLock.Stream.Close()
            OggEncoderLock.Stream = Nothing
        End If
        If SpeexEncoderLock.Stream IsNot Nothing Then
            SpeexEncoderLock.Stream.Close()
            SpeexEncoderLock.Stream = Nothing
        End If
    End Sub
End Module
