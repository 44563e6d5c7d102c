Public Class PrintSetupTests
    <Fact>
    Public Sub ScaledSizeKeepsFourFifthsOfTheWidthOrNarrowsToTheHeight()
        Using dialog As New MainForm2
            Dim w, h As Integer
            dialog.ComputeScaledSize(1000, 900, w, h)
            Assert.Equal(1000, w)
            Assert.Equal(800, h)
            dialog.ComputeScaledSize(1000, 400, w, h)
            Assert.Equal(500, w)
            Assert.Equal(400, h)
        End Using
    End Sub
End Class
