''' <summary>
''' Drives the loader classes and the serial monitor class directly. LinearS2 takes S2 records at
''' linear addresses and returns 16 K page blocks, and bytes that were not loaded read as &amp;HFF.
''' BankedS2 places S2 records by page and window offset and S1 records in fixed pages. The SerMon
''' test checks a refused write on a board line, then a device whose reply is no prompt.
''' </summary>
Public Class S2Tests
    <Fact>
    Public Sub LinearBlocksMapToPagesOf16K()
        Dim S2 As New QuickLoad.LinearS2
        S2.LoadS2Line(Line.Record("S2", &H1C002, New Byte() {1, 2}))
        S2.LoadS2Line(Line.Record("S1", &H0, New Byte() {9}))
        Dim Block As QuickLoad.LinearS2.WordBlockType = S2.GetWordBlock(&H1C000)
        Assert.True(Block.Programmable)
        ' &H1C000 / 16384 = 7 with remainder 0, so the block is page 7 from its start. The S1
        ' record was not loaded.
        Assert.Equal(7, CInt(Block.PPage))
        Assert.Equal(0, Block.StartAddress)
        Assert.Equal(255, Block.ByteCount)
        Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, &HFF}, Block.Data.Take(5).ToArray())
        Assert.False(S2.GetWordBlock(0).Programmable)
        Assert.False(S2.GetWordBlock(&H1C001).Programmable)
    End Sub

    <Fact>
    Public Sub BankedLinesMapThroughTheWindowAndFixedPages()
        Dim S2 As New QuickLoad.BankedS2
        ' &H3C8010 is page &H3C at window offset &H10. S1 &HC000 and &H4001 fall in pages &H3F and
        ' &H3E.
        S2.LoadLine(Line.Record("S2", &H3C8010, New Byte() {1}))
        S2.LoadLine(Line.Record("S1", &HC000, New Byte() {2}))
        S2.LoadLine(Line.Record("S1", &H4001, New Byte() {3}))
        Assert.Equal(1, CInt(S2.S2Data(&H3C * 16384 + &H10)))
        Assert.Equal(2, CInt(S2.S2Data(&H3F * 16384)))
        Assert.Equal(3, CInt(S2.S2Data(&H3E * 16384 + 1)))
        Dim Block As QuickLoad.BankedS2.WordBlockType = S2.GetWordBlock(&H3F * 16384)
        Assert.Equal(&H3F, CInt(Block.PPage))
        Assert.Equal(0, Block.StartAddress)
    End Sub
End Class

Public Class SerMonTests
    <Fact>
    Public Sub ErrorByteAndMissingPromptThrow()
        Using Board As Line = Line.Board()
            Environment.SetEnvironmentVariable("COM7", Board.PortFile)
            Dim Monitor As New QuickLoad.SerMon
            Monitor.Init(7)
            Dim Refused As Exception = Assert.ThrowsAny(Of Exception)(Sub() Monitor.WriteByte(&H8000, 1))
            Assert.Equal("Byte Write Access to Nonvolatile Memory", Refused.Message)
            Assert.Equal(QuickLoad.SerMon.Errors.BWANM, Monitor.ErrorCode)
            Monitor.ClosePort()
        End Using
        ' The device reads one byte, answers with three fixed bytes that Init does not take as a
        ' prompt, then stays silent.
        Using Device As New Line("SYSTEM:""head -c 1 >/dev/null; printf '\340\000X'; sleep 2""")
            Environment.SetEnvironmentVariable("COM8", Device.PortFile)
            Dim Monitor As New QuickLoad.SerMon
            Assert.Equal("Prompt not returned", Assert.ThrowsAny(Of Exception)(Sub() Monitor.Init(8)).Message)
            ' After the failed Init the device sends nothing more, so the read times out.
            Assert.Throws(Of QuickLoad.IOTimeoutException)(Sub() Monitor.ReadByte(&H1000))
        End Using
    End Sub
End Class
