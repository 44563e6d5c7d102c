Public Class LookupTests
    <Fact>
    Public Sub PickedFileIsFoundAmongTheItemsIgnoringCase()
        Dim id As Integer
        ClipRegionHelpers.ClipPaths = New String() {Nothing, "C:\a\one.wav", "C:\a\Two.wav"}
        Frame.LookupItem("c:\A\two.WAV", 1, id)
        Assert.Equal(2, id)
        Frame.LookupItem("C:\a\three.wav", 1, id)
        Assert.Equal(Integer.MinValue, id)
    End Sub

    <Fact>
    Public Sub OldBackupIsLeftAsItIsWithoutTheDocumentCipher()
        Dim path As String = System.IO.Path.GetTempFileName()
        Dim original As Byte() = {1, 2, 3, 4, 5}
        System.IO.File.WriteAllBytes(path, original)
        Dim converted As Boolean = True
        CipherSettings.Algorithm = Nothing
        BackupConverter.Convert(path, converted)
        Assert.False(converted)
        Assert.Equal(original, System.IO.File.ReadAllBytes(path))
        System.IO.File.Delete(path)
    End Sub
End Class
