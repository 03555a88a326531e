Imports System.Diagnostics
Imports System.Windows.Forms
Imports uBug12

''' <summary>
''' Drives the uBug12 console form through typed commands, keys and menus, mostly against a board
''' line, and reads the results from its display and status bar.
''' </summary>
Public Class UBug12Tests
    ''' <summary>Types a command into the console and returns what it added to the display.</summary>
    Private Shared Function Send(ByVal Console As Bug12, ByVal Text As String) As String
        ' Only the text added after Before is returned, so earlier output cannot satisfy the
        ' asserts.
        Dim Before As Integer = Console.txtDisplay.TextLength
        Ui.Enter(Console.txtInterface, Text)
        Return Console.txtDisplay.Text.Substring(Before)
    End Function

    ''' <summary>
    ''' Points COM1 at the board's port file and connects. Status panel 2 must then show the port,
    ''' and panel 1 no error.
    ''' </summary>
    Private Shared Function Connected(ByVal Board As Line) As Bug12
        Environment.SetEnvironmentVariable("COM1", Board.PortFile)
        Dim Console As New Bug12
        Assert.Contains("Connected to COM1", Send(Console, "com 1"))
        Assert.Equal("COM 1", Console.Status.Panels(2).Text)
        Assert.Equal("No Error", Console.Status.Panels(1).Text)
        Return Console
    End Function

    <Fact>
    Public Sub SplashOpensTheConsole()
        ' Showing the splash must open the console within 5 s, and the splash must hide itself.
        Dim First As New Splash
        First.Show()
        Ui.Pump(5000, Function() Application.OpenForms.OfType(Of Bug12)().Any())
        Assert.True(Application.OpenForms.OfType(Of Bug12)().Any())
        Assert.False(First.Visible)
    End Sub

    <Fact>
    Public Sub MemoryAndRegisterCommandsDriveTheBoard()
        Using Board As Line = Line.Board()
            Dim Console As Bug12 = Connected(Board)
            ' mm writes bytes and mmw writes a word, so md shows 12 34 56 78, with the fifth,
            ' unwritten byte as 00.
            Send(Console, "mm 1000 12 34")
            Send(Console, "mmw 1002 5678")
            Assert.Contains("1000  12 34 56 78 00" & vbCrLf, Send(Console, "md 1000 5"))
            ' The length is hex: &H100 bytes make 16 rows from 1000 to 10F0. With one leading line
            ' that gives 17 in all, and the last row is at index 16.
            Dim Block As String() = Send(Console, "md 1000 100").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(17, Block.Length)
            Assert.StartsWith("10F0  00", Block(16))
            Send(Console, "rm d 1234")
            Send(Console, "rm ccr 5")
            Dim Regs As String = Send(Console, "rm pc 4000")
            Assert.Contains("PC=4000", Regs)
            Assert.Contains("D=1234", Regs)
            ' CCR 5 is printed as the bits 00000101 under the flag letters SXHINZVC.
            Assert.Contains("CCR=SXHINZVC 00000101", Regs)
            Assert.Equal("Monitor Active", Console.Status.Panels(0).Text)
            Assert.Equal("No Error", Console.Status.Panels(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub RunControlAndFlashCommandsDriveTheBoard()
        ' The bytes that reach the board are kept, to see that each command goes out alone.
        Dim Sent As String = Path.GetTempFileName()
        ' tee copies every byte sent to the board into Sent before the board program gets it.
        Using Board As New Line("SYSTEM:""tee " & Sent & " | mono " & Path.Combine(Line.Here, "Board.exe") & """")
            Dim Console As Bug12 = Connected(Board)
            Assert.Contains("Running", Send(Console, "g 4000"))
            ' While the program runs, reading registers is refused, and the refusal also shows in
            ' status panel 1.
            Assert.Contains("Error: Command Not Allowed in Run Mode", Send(Console, "rd"))
            Assert.Equal("Command Not Allowed in Run Mode", Console.Status.Panels(1).Text)
            Send(Console, "h")
            Assert.Equal("User Program Halted", Console.Status.Panels(0).Text)
            Assert.Contains("PC=4000", Send(Console, "t"))
            Assert.Equal("Trace Command Returned", Console.Status.Panels(0).Text)
            Assert.Contains("Target reset", Send(Console, "reset"))
            Assert.Equal("Cold Reset Executed", Console.Status.Panels(0).Text)
            Send(Console, "br 4010 3c")
            Assert.Contains("0028  80 00 3C 40 10 3C 40 10", Send(Console, "md 28 8"))
            Send(Console, "mm 30 3c")
            ' The board refuses a byte write into &H8000, and the console prints its message.
            Assert.Contains("Byte Write Access to Nonvolatile Memory", Send(Console, "mm 8000 1"))
            Assert.Contains("Flash erased", Send(Console, "erase"))
            Assert.Contains("MC9S12DP256/512 Rev 1.0", Send(Console, "device"))
            ' Go, Read Regs, Halt, Trace with its Read Regs, then Reset and the CR after its output.
            Assert.Contains("B1A9B3B2A9B40D", BitConverter.ToString(IO.File.ReadAllBytes(Sent)).Replace("-", ""))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownCommandsAndBadNumbersComeBackAsText()
        Dim Console As New Bug12
        ' This is the reply's second line, which ends in CR after the split on LF. Adding LF back
        ' rebuilds the CRLF, and the command shows upper-cased.
        Assert.Equal("Unknown command: XYZ" & vbCrLf, Send(Console, "xyz 1").Split(CChar(vbLf))(1) & vbLf)
        Assert.Contains("Error: Bad number: 1G", Send(Console, "md 1g"))
        ' Values are hex bytes, so 100 is too big. A missing value gives the same message with an
        ' empty number.
        Assert.Contains("Error: Bad number: 100", Send(Console, "mm 1000 100"))
        Assert.Contains("Error: Bad number: ", Send(Console, "mm 1000"))
        Assert.Contains("Unknown register: Q", Send(Console, "rm q 1"))
        ' No com command was given here, so a command that needs the port fails.
        Assert.Contains("Error: Port is not open", Send(Console, "md 1000"))
    End Sub

    <Fact>
    Public Sub UpAndDownRecallCommandsAndTheRingWrapsAt256()
        Dim Console As New Bug12
        Send(Console, "first")
        Send(Console, "second")
        Ui.KeyDown(Console.txtInterface, Keys.Up)
        Assert.Equal("second", Console.txtInterface.Text)
        Ui.KeyDown(Console.txtInterface, Keys.Up)
        Ui.KeyDown(Console.txtInterface, Keys.Up)
        ' Up at the oldest entry stays on it, and Down past the newest gives an empty line.
        Assert.Equal("first", Console.txtInterface.Text)
        Ui.KeyDown(Console.txtInterface, Keys.Down)
        Assert.Equal("second", Console.txtInterface.Text)
        Ui.KeyDown(Console.txtInterface, Keys.Down)
        Assert.Equal("", Console.txtInterface.Text)
        ' 255 more commands make 257 in all, more than the ring's 256 entries, yet Up still
        ' recalls the newest first.
        For i As Integer = 3 To 257
            Send(Console, "c" & i)
        Next
        Ui.KeyDown(Console.txtInterface, Keys.Up)
        Assert.Equal("c257", Console.txtInterface.Text)
        Ui.KeyDown(Console.txtInterface, Keys.Up)
        Assert.Equal("c256", Console.txtInterface.Text)
    End Sub

    <Fact>
    Public Sub MenusLoadFilesListCommandsSaveTheTranscriptAndShowAbout()
        Using Board As Line = Line.Board()
            Dim Console As Bug12 = Connected(Board)
            Console.Show()
            Dim Linear As String = Path.GetTempFileName()
            IO.File.WriteAllLines(Linear, {Line.Record("S2", &H8100, {1, 2, 3})})
            Ui.Answer("Open", Linear)
            Console.MenuItem11.PerformClick()
            Assert.Contains("Loaded " & Linear, Console.txtDisplay.Text)
            ' The linear load puts the S2 record at &H8100 in flash.
            Assert.Equal(New Byte() {1, 2, 3}, Board.Flash(Function(f) f(&H8100) = 1).Skip(&H8100).Take(3).ToArray())
            Dim Banked As String = Path.GetTempFileName()
            IO.File.WriteAllLines(Banked, {Line.Record("S1", &HC000, {4, 5})})
            Ui.Answer("Open", Banked)
            Console.MenuItem10.PerformClick()
            Dim Flash As Byte() = Board.Flash(Function(f) f(&HFC000) = 4)
            Assert.Equal(New Byte() {4, 5}, Flash.Skip(&HFC000).Take(2).ToArray())
            ' S1 &HC000 lands in page &H3F at &HFC000. &H8100 is back to &HFF, so the first load's
            ' bytes are gone after the second load.
            Assert.Equal(&HFF, CInt(Flash(&H8100)))

            Console.mnuCmdLst.PerformClick()
            Assert.Contains("MD addr [len]", Console.txtDisplay.Text)
            Dim Transcript As String = Path.GetTempFileName()
            ' The file is deleted so the Save As path names a file that does not yet exist.
            IO.File.Delete(Transcript)
            Ui.Answer("Save As", Transcript)
            Console.MenuItem4.PerformClick()
            ' The saved transcript holds the display text, including the message from the banked
            ' load.
            Assert.Contains("Loaded " & Banked, IO.File.ReadAllText(Transcript))

            Console.MenuItem12.PerformClick()
            Dim About As frmAbout = Application.OpenForms.OfType(Of frmAbout)().Single()
            Assert.Equal("uBug12", About.Label1.Text)
            About.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Using Board As Line = Line.Board()
            Dim Run As Process = Board.Run("uBug12.exe", "")
            Try
                Threading.Thread.Sleep(3000)
                Line.X("search --sync --onlyvisible --pid " & Run.Id & " --name ^uBug12$ windowmove 0 0 windowraise")
                Threading.Thread.Sleep(500)
                Line.X("mousemove 12 10 click 1")
                Threading.Thread.Sleep(500)
                Line.X("mousemove 30 80 click 1")
                ' The test passes only if the program ends by itself within 10 s after the clicks.
                Assert.True(Run.WaitForExit(10000))
            Finally
                ' Kill in Finally keeps a program that did not exit from outliving the test.
                If Not Run.HasExited Then Run.Kill()
            End Try
        End Using
    End Sub
End Class
