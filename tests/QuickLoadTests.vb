Imports System.Diagnostics

''' <summary>
''' Each test starts QuickLoad.exe against a fresh Line.Board and judges it by the flash image, the
''' window or the exit it leaves. Using disposes the board line at the end of each test.
''' </summary>
Public Class QuickLoadTests
    ''' <summary>
    ''' Returns Count bytes counting up from First. The sum is an Integer, so the And &amp;HFF mask
    ''' wraps it: Bytes(3, &amp;HFE) gives FE, FF, 00.
    ''' </summary>
    Private Shared Function Bytes(ByVal Count As Integer, ByVal First As Byte) As Byte()
        Return Enumerable.Range(0, Count).Select(Function(i) CByte((First + i) And &HFF)).ToArray()
    End Function

    ''' <summary>
    ''' Each call makes a new temporary file holding one line per argument and returns its path for
    ''' the command line. The file is left in place afterwards.
    ''' </summary>
    Private Shared Function WriteFile(ByVal ParamArray Lines() As String) As String
        Dim Name As String = Path.GetTempFileName()
        IO.File.WriteAllLines(Name, Lines)
        Return Name
    End Function

    ''' <summary>
    ''' The 60 s limit turns a program that never ends into a failed Assert.True instead of a hung
    ''' test.
    ''' </summary>
    Private Shared Function Ended(ByVal Run As Process) As Boolean
        Return Run.WaitForExit(60000)
    End Function

    <Fact>
    Public Sub LinearLoadWritesTheFileAndSilentEnds()
        Using Board As Line = Line.Board()
            ' The last page's lower half (&HFFF10) is never sent: only its upper 128 bytes are.
            Dim File As String = WriteFile(Line.Record("S2", &H4100, Bytes(16, 1)), Line.Record("S2", &HFC010, Bytes(16, &H80)),
                                           Line.Record("S2", &HFFF10, Bytes(4, &H40)), Line.Record("S2", &HFFFF0, Bytes(16, &H20)), "S804000000FB")
            Assert.True(Ended(Board.Run("QuickLoad.exe", "-c1 -s " & File)))
            ' The predicate looks at the first byte of the last record in the file.
            Dim Flash As Byte() = Board.Flash(Function(f) f(&HFFFF0) = &H20)
            Assert.Equal(Bytes(16, 1), Flash.Skip(&H4100).Take(16).ToArray())
            Assert.Equal(Bytes(16, &H80), Flash.Skip(&HFC010).Take(16).ToArray())
            Assert.Equal(Bytes(16, &H20), Flash.Skip(&HFFFF0).Take(16).ToArray())
            Assert.Equal(&HFF, CInt(Flash(&HFFF10)))
            ' 16 + 16 + 16 = 48: only the three records at &H4100, &HFC010 and &HFFFF0 changed the
            ' erased &HFF image.
            Assert.Equal(48, Flash.Count(Function(b) b <> &HFF))
        End Using
    End Sub

    <Fact>
    Public Sub BankedLoadPlacesS2PagesAndS1FixedPages()
        Using Board As Line = Line.Board()
            Dim File As String = WriteFile(Line.Record("S2", &H388000, Bytes(16, 1)), Line.Record("S1", &HC010, Bytes(16, &H80)),
                                           Line.Record("S1", &H4020, Bytes(8, &H40)), "S9030000FC")
            ' This is the same kind of load with -b. Here S2 addresses carry a page number above a
            ' 16 K window offset, and S1 addresses land in fixed pages, as the offsets below show.
            Assert.True(Ended(Board.Run("QuickLoad.exe", "-c1 -b -s " & File)))
            Dim Flash As Byte() = Board.Flash(Function(f) f(&HF8020) = &H40)
            ' &H388000 is page &H38 at window offset &H8000, the window's first byte, so it lands
            ' at &H38 * 16384 + 0.
            Assert.Equal(Bytes(16, 1), Flash.Skip(&H38 * 16384).Take(16).ToArray())
            ' S1 &HC010 goes to page &H3F at offset &H10. S1 &H4020 goes to page &H3E at &H20,
            ' which is &HF8020, the byte the predicate above waits on.
            Assert.Equal(Bytes(16, &H80), Flash.Skip(&H3F * 16384 + &H10).Take(16).ToArray())
            Assert.Equal(Bytes(8, &H40), Flash.Skip(&H3E * 16384 + &H20).Take(8).ToArray())
            ' 16 + 16 + 8 = 40 bytes are written in all.
            Assert.Equal(40, Flash.Count(Function(b) b <> &HFF))
        End Using
    End Sub

    <Fact>
    Public Sub PositionPlacesTheWindowWhichStaysWithoutSilent()
        Using Board As Line = Line.Board()
            Dim File As String = WriteFile(Line.Record("S2", &H4000, Bytes(16, 1)))
            ' Without -s the program must still be running after the load, which the HasExited
            ' check below relies on.
            Dim Run As Process = Board.Run("QuickLoad.exe", "-c1 -p120:140 " & File)
            Try
                Board.Flash(Function(f) f(&H4000) = 1)
                Dim Window As String = Line.X("search --sync --onlyvisible --pid " & Run.Id & " --name ^QuickLoad$").Split(CChar(vbLf))(0)
                Dim Geometry As String = Line.X("getwindowgeometry " & Window)
                Assert.Contains("Position: 120,140", Geometry)
                Assert.False(Run.HasExited)
            Finally
                ' Kill runs in Finally so that a failed assert does not leave the program running.
                If Not Run.HasExited Then Run.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BadPortNumberStopsBeforeTheBoard()
        Using Board As Line = Line.Board()
            ' A number that is no number, and a port that is not there: each is told in a message,
            ' whose Escape ends the program.
            For Each Port As String In {"-cX", "-c9"}
                Dim Run As Process = Board.Run("QuickLoad.exe", Port & " " & WriteFile(Line.Record("S2", &H4000, Bytes(1, 1))))
                Dim Box As String = ""
                Dim Deadline As Date = Now.AddSeconds(30)
                ' Polls for up to 30 s for the message box, and gives up early if the program has
                ' already ended.
                While Box = "" AndAlso Not Run.HasExited AndAlso Now < Deadline
                    Box = Line.X("search --onlyvisible --pid " & Run.Id & " --name ^QuickLoad$").Split(CChar(vbLf))(0)
                End While
                Threading.Thread.Sleep(500)
                Line.X("key --window " & Box & " Escape")
                Assert.True(Run.WaitForExit(10000))
                Assert.NotEqual("", Box)
            Next
            ' No flash file means that neither bad port let the program reach the board.
            Assert.False(IO.File.Exists(Board.FlashFile))
        End Using
    End Sub
End Class
