Imports System.IO
Imports Xunit

Public Class MiscDLLTests
    <Fact>
    Public Sub ZipComesBackThroughUnzip2OnlyWithItsPassword()
        ' Big5 bytes with a CRLF, so non-ASCII text and line ends must come back byte for byte.
        Dim data As Byte() = System.Text.Encoding.GetEncoding("Big5").GetBytes("Version 5." & vbCrLf & "台指期")
        Dim fn As String = Path.GetTempFileName()
        miscDLL.miscFuncs.zip(data, fn, 9, "alice", 0)
        Dim inner As String = ""
        ' With the right password, Unzip2 returns the data and fills inner with the entry's name.
        Assert.Equal(data, miscDLL.miscFuncs.Unzip2(fn, "alice", inner))
        Assert.NotEqual("", inner)
        ' A wrong password gives Nothing rather than an exception.
        Assert.Null(miscDLL.miscFuncs.Unzip2(fn, "bob", "", ""))
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub Unzip3UnpacksAReplyInMemoryAndGivesNothingForGarbage()
        Dim data As Byte() = {1, 2, 3, 0, 255, 13, 10}
        Dim fn As String = Path.GetTempFileName()
        miscDLL.miscFuncs.zip(data, fn, 9, "", 0)
        Assert.Equal(data, miscDLL.miscFuncs.Unzip3(File.ReadAllBytes(fn), ""))
        ' A four-byte input that is no whole archive gives Nothing.
        Assert.Null(miscDLL.miscFuncs.Unzip3(New Byte() {80, 75, 1, 2}, ""))
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub CheckFilterTakesOneOrTwoComparisons()
        ' Accepted: one comparison with > or <, or two joined by AND or OR in either letter case.
        For Each s In {"> 150", "< 200", "> 100 and < 300", "< 200 OR > 400"}
            Assert.True(miscDLL.miscFuncs.checkFilter(s), s)
        Next
        ' Refused: >=, a bare number, a non-number, three comparisons and empty text.
        For Each s In {">= 100", "100", "> abc", "> 1 and < 5 and < 9", ""}
            Assert.False(miscDLL.miscFuncs.checkFilter(s), s)
        Next
    End Sub

    <Fact>
    Public Sub SetTaxPerTranGivesPriceTimesPointValueTimesRate()
        Dim old As Double = miscDLL.miscFuncs.taxRate
        Try
            miscDLL.miscFuncs.taxRate = 4                ' 十萬分之 4
            miscDLL.miscFuncs.setTaxPerTran()
            ' TX 17850 * 200 * 4 / 100000 = 142.8; TE 500 * 4000 * 4 / 100000 = 80.
            Assert.Equal(143.0, Math.Round(17850 / miscDLL.miscFuncs.taxPerTran(0)))
            Assert.Equal(80.0, Math.Round(500 / miscDLL.miscFuncs.taxPerTran(4)))
        Finally
            ' Restoring the rate and recomputing puts the shared table back for other tests.
            miscDLL.miscFuncs.taxRate = old
            miscDLL.miscFuncs.setTaxPerTran()
        End Try
    End Sub
End Class
