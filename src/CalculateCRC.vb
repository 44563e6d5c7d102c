''' <summary>
''' Checks a stream against an expected CRC-32 (the reflected polynomial &amp;HEDB88320) of all its bytes.
''' </summary>
Friend Class CalculateCRC
    Implements System.IDisposable

    Private _table() As UInteger

    Friend Sub New()
        ReDim _table(255)
        Dim i As Integer, bit As Integer
        Dim value As UInteger
        For i = 0 To 255
            value = CUInt(i)
            For bit = 1 To 8
                If (value And 1UI) <> 0UI Then
                    value = (value >> 1) Xor &HEDB88320UI
                Else
                    value >>= 1
                End If
            Next bit
            _table(i) = value
        Next i
    End Sub

    ''' <summary>
    ''' Reads the stream from its start to its end. Only the low 32 bits of expectedCrc are
    ''' compared, so a signed or an unsigned form of the same value matches.
    ''' </summary>
    Friend Sub Verify(ByVal stream As System.IO.Stream, ByVal expectedCrc As Long, ByRef ok As Boolean)
        Dim crc As UInteger = &HFFFFFFFFUI
        Dim buffer(4095) As Byte
        Dim count As Integer, i As Integer
        stream.Position = 0
        Do
            count = stream.Read(buffer, 0, buffer.Length)
            For i = 0 To count - 1
                crc = _table(CInt((crc Xor buffer(i)) And &HFFUI)) Xor (crc >> 8)
            Next i
        Loop While count > 0
        crc = crc Xor &HFFFFFFFFUI
        ok = CLng(crc) = (expectedCrc And &HFFFFFFFFL)
    End Sub

    Friend Sub Dispose() Implements System.IDisposable.Dispose
        _table = Nothing
    End Sub
End Class
