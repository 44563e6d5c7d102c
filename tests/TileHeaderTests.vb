Imports System.IO
Imports Xunit

Public Class TileHeaderTests
    Private Shared Function Read(ByVal data As Byte(), ByRef header As ChartStyles.SeriesStyleArrays) As Integer
        Try
            TileDrawing.ReadTileHeader(New BinaryReader(New MemoryStream(data)), header)
        Catch
            Return Err.Number
        End Try
        Return 0
    End Function

    Private Shared Function Shorts(ParamArray values As Short()) As Byte()
        Return values.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray()
    End Function

    <Fact>
    Public Sub ReadsRowAndColumnArraysInFileOrder()
        Dim data As New MemoryStream()
        Dim writer As New BinaryWriter(data)
        writer.Write(Shorts(1, 2, 0))
        writer.Write(CByte(7))
        writer.Write(CShort(300))
        writer.Write(CShort(-4))
        writer.Write(1.5F) : writer.Write(2.5F)
        writer.Write(3.5F) : writer.Write(4.5F)
        writer.Write(CByte(9)) : writer.Write(CByte(200))
        Dim header As ChartStyles.SeriesStyleArrays
        Assert.Equal(0, Read(data.ToArray(), header))
        Assert.Equal(7, header.Values(1))
        Assert.Equal(300, header.Offsets(1))
        Assert.Equal(2.5F, header.ScalesX(2))
        Assert.Equal(3.5F, header.ScalesY(1))
        Assert.Equal(200, header.Kinds(2))
        Assert.Equal(0, header.Orders(2))
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub ShortReadRaises3003AndLeavesHeaderUntouched(ByVal fieldCount As Integer)
        Dim header As ChartStyles.SeriesStyleArrays
        Dim data As Byte() = Shorts(4, 4, 0).Take(fieldCount * 2).ToArray()
        If fieldCount = 3 Then data = Shorts(4, 4, 0).Concat({CByte(1)}).ToArray()
        Assert.Equal(3003, Read(data, header))
        Assert.Null(header.Values)
    End Sub

    <Theory>
    <InlineData(0, 5)>
    <InlineData(501, 5)>
    <InlineData(5, 0)>
    <InlineData(5, 501)>
    Public Sub CountOutsideOneTo500Raises4010(ByVal rows As Short, ByVal columns As Short)
        Dim header As ChartStyles.SeriesStyleArrays
        Assert.Equal(4010, Read(Shorts(rows, columns, 0), header))
    End Sub
End Class
