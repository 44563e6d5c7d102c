Module BinaryImageWriter
    ''' <summary>
    ''' An image is stored as an Int32 byte count and then its PNG bytes. Nothing writes only 0.
    ''' </summary>
    Friend Sub WriteImage(ByVal writer As System.IO.BinaryWriter, ByVal image As Image)
        If image Is Nothing Then
            writer.Write(0)
            Exit Sub
        End If
        Using buffer As New System.IO.MemoryStream()
            image.Save(buffer, System.Drawing.Imaging.ImageFormat.Png)
            writer.Write(CInt(buffer.Length))
            writer.Write(buffer.ToArray())
        End Using
    End Sub
End Module
