Imports System.IO
Imports System.Security.Cryptography

Module PrimaryDecoder
    ''' <summary>
    ''' Deciphers an audio part of the document and writes it to target as a PCM WAV file. The
    ''' part is enciphered with the maker's key; without it (CipherSettings.Algorithm unset) the
    ''' part is refused with error 1003.
    ''' </summary>
    Friend Sub Decode(ByVal source As Stream, ByVal position As Long, ByVal length As Integer, ByVal sampleRate As Integer, ByVal channels As Integer, ByVal bitDepth As Integer, ByVal quality As Short, ByVal target As Stream)
        If CipherSettings.Algorithm Is Nothing Then Err.Raise(1003)
        Dim data(length - 1) As Byte
        source.Position = position
        If source.Read(data, 0, length) <> length Then Err.Raise(3003)
        Dim samples As New MemoryStream()
        Using decipher As New CryptoStream(New MemoryStream(data), CipherSettings.Algorithm.CreateDecryptor(), CryptoStreamMode.Read)
            decipher.CopyTo(samples)
        End Using
        Dim blockAlign As Integer = channels * bitDepth \ 8
        Dim writer As New BinaryWriter(target)
        writer.Write(System.Text.Encoding.ASCII.GetBytes("RIFF"))
        writer.Write(CInt(36 + samples.Length))
        writer.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt "))
        writer.Write(16)
        writer.Write(CShort(1))
        writer.Write(CShort(channels))
        writer.Write(sampleRate)
        writer.Write(sampleRate * blockAlign)
        writer.Write(CShort(blockAlign))
        writer.Write(CShort(bitDepth))
        writer.Write(System.Text.Encoding.ASCII.GetBytes("data"))
        writer.Write(CInt(samples.Length))
        samples.WriteTo(target)
        writer.Flush()
    End Sub
End Module
