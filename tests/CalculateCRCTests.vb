Public Class CalculateCRCTests
    <Fact>
    Public Sub VerifyAcceptsTheCrc32OfTheBytesAndRejectsAnother()
        Dim ok As Boolean
        Using stream As New System.IO.MemoryStream(System.Text.Encoding.ASCII.GetBytes("123456789"))
            Dim checker As New CalculateCRC()
            checker.Verify(stream, &HCBF43926L, ok)
            Assert.True(ok)
            checker.Verify(stream, &HCBF43927L, ok)
            Assert.False(ok)
            checker.Dispose()
        End Using
    End Sub
End Class
