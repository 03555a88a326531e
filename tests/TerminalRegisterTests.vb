Imports System.Windows.Forms
Imports dalmeDex

''' <summary>
''' Drives the IDE's main form through its menus: a serial terminal against echoing ports, and
''' registration, which writes the serial into an ini file.
''' </summary>
Public Class TerminalRegisterTests
    <Fact>
    Public Sub TerminalEchoesAndItsMenuChangesRatePortAndConnection()
        ' Each line runs cat, so whatever the terminal sends on COM1 or COM2 comes straight back.
        Using First As New Line("EXEC:cat"), Second As New Line("EXEC:cat")
            Environment.SetEnvironmentVariable("COM1", First.PortFile)
            Environment.SetEnvironmentVariable("COM2", Second.PortFile)
            Dim Main As frmMain = Ide.Start()
            Assert.True(Main.mnuTerminal.Visible)
            Main.mnuTerminal.PerformClick()
            Dim Terminal As frmTerminal = Main.MdiChildren.OfType(Of frmTerminal)().Single()
            ' The title shows the port and the rate, and a new terminal starts on COM1 at 9600.
            Assert.Equal("Terminal - COM1 9600", Terminal.Text)
            For Each c As Char In "hi"
                Ui.Press(Terminal.rtbMainView, c)
            Next
            ' The view must end up holding exactly the typed text, once each character has come
            ' back through cat.
            Ui.Pump(3000, Function() Terminal.rtbMainView.Text = "hi")
            Assert.Equal("hi", Terminal.rtbMainView.Text)
            ' Changing the rate keeps the port, and changing the port keeps the rate. The title
            ' goes from 9600 to 19200, then from COM1 to COM2.
            Terminal.cmuBaud_19200.PerformClick()
            Assert.Equal("Terminal - COM1 19200", Terminal.Text)
            Terminal.cmuCom_2.PerformClick()
            Assert.Equal("Terminal - COM2 19200", Terminal.Text)
            ' The port items act as a single choice: checking COM2 clears COM1.
            Assert.True(Terminal.cmuCom_2.Checked AndAlso Not Terminal.cmuCom_1.Checked)
            Ui.Press(Terminal.rtbMainView, "!"c)
            Ui.Pump(3000, Function() Terminal.rtbMainView.Text = "hi!")
            ' Text already in the view stays there, so the echo from the second port is appended
            ' to give "hi!".
            Assert.Equal("hi!", Terminal.rtbMainView.Text)
            ' cmuConnect toggles the connection. After a disconnect the title reads DISCONNECTED
            ' and the item offers Connect.
            Terminal.cmuConnect.PerformClick()
            Assert.Equal("Terminal - DISCONNECTED", Terminal.Text)
            Assert.Equal("Connect", Terminal.cmuConnect.Text)
            Terminal.Close()
            Main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RegisterShowsTheComputerKeyAndKeepsTheSerial()
        Dim Main As frmMain = Ide.Start()
        ' The test writes a serial into this ini file, so its text is kept here and written back
        ' in Finally.
        Dim Ini As String = AppDomain.CurrentDomain.BaseDirectory & "bin/68HC12.ini"
        Dim Original As String = IO.File.ReadAllText(Ini)
        Try
            Dim Seen As New List(Of String)
            ' The handler fills only the first serial part and the activation code, and expects a
            ' refusal. It then fills parts two to four and clicks OK again.
            Ui.WhenShown(Function(f) TypeOf f Is frmRegister, Sub(f)
                                                                 Dim Register As frmRegister = CType(f, frmRegister)
                                                                 Seen.Add(Register.txtPcKey.Text)
                                                                 Register.TextBox1.Text = "ab123"
                                                                 Register.txtAct.Text = "12345678"
                                                                 Dim Refusal As Func(Of String) = Ui.NextMessage()
                                                                 Register.btnOk.PerformClick()
                                                                 Seen.Add(Refusal())
                                                                 Register.TextBox2.Text = "cd456"
                                                                 Register.TextBox3.Text = "ef789"
                                                                 Register.TextBox4.Text = "gh012"
                                                                 Register.btnOk.PerformClick()
                                                             End Sub)
            Main.mnuRegister.PerformClick()
            ' The computer key must be four groups of four upper-case hex digits joined by
            ' hyphens.
            Assert.Matches("^[0-9A-F]{4}(-[0-9A-F]{4}){3}$", Seen(0))
            Assert.Equal("Not all registration data was provided", Seen(1))
            Dim Saved As New IniFileHandler
            Saved.LoadIniFile(Ini)
            ' The lower-case parts come back upper-cased and joined with hyphens, read through a
            ' string key built from "serialno" and "registration".
            Assert.Equal("AB123-CD456-EF789-GH012", Saved.GetKey(New IniKey("serialno", "registration", IniKey.KeyTypeEnum.KeyString)))
            ' On the second opening the form must show the saved serial split back into its parts,
            ' the activation code entered earlier and the same computer key.
            Ui.WhenShown(Function(f) TypeOf f Is frmRegister, Sub(f)
                                                                 Dim Register As frmRegister = CType(f, frmRegister)
                                                                 Seen.Add(Register.TextBox1.Text & Register.TextBox4.Text & " " & Register.txtAct.Text & " " & Register.txtPcKey.Text)
                                                                 Register.btnCancel.PerformClick()
                                                             End Sub)
            Main.mnuRegister.PerformClick()
            ' Seen(0) is the key from the first opening, so this also proves the key did not
            ' change between openings.
            Assert.Equal("AB123GH012 12345678 " & Seen(0), Seen(2))
        Finally
            ' Restores the ini file even when an assert failed.
            IO.File.WriteAllText(Ini, Original)
            Main.Dispose()
        End Try
    End Sub
End Class

''' <summary>
''' Checks the compiler and simulator error parsers, file numbering in a project, saving and
''' reopening a project, and the recent-projects menu.
''' </summary>
Public Class ProjectRulesTests
    <Fact>
    Public Sub ErrorParseReadsErrorsAndSuccess()
        ' The file has one note line, then two ERROR lines, each holding a quoted path, a line
        ' number and a message after "line N:".
        Dim Failed As New ErrorParse(TempFile("p.err", "note before" & vbCrLf & "ERROR ""C:\work\main.nqb"" line 12: brackets do not balance" & vbCrLf & "ERROR ""\tmp\inc.nqb"" line 3: x: y" & vbCrLf))
        Assert.Equal(2, Failed.GetErrorCount())
        Failed.ParseErrorFile()
        ' Only the name after the last backslash is kept, and a colon inside the message stays
        ' part of it.
        Assert.Equal({"main.nqb 12 brackets do not balance", "inc.nqb 3 x: y"}, Failed.ErrorData.Select(Function(d) d.Filename & " " & d.Line & " " & d.ErrorMessage).ToArray())
        ' LineError(0) is the first line of the file, the note, not an ERROR line.
        Assert.Equal("note before", Failed.LineError(0))
        Dim Passed As New ErrorParse(TempFile("q.err", "Compilation succesfull!" & vbCrLf))
        Assert.Equal(0, Passed.GetErrorCount())
        ' With no errors, LineError stays Nothing.
        Assert.Null(Passed.LineError)
    End Sub

    <Fact>
    Public Sub ErrorParseSimCountsAllButReportLines()
        ' Lines starting with // and blank lines do not count as errors, while any other line
        ' does, as the second file shows.
        Assert.Equal(0, New ErrorParseSim(TempFile("a.err", "// run" & vbCrLf & "// 3 statements" & vbCrLf & vbCrLf)).ErrorCount)
        Dim Failed As New ErrorParseSim(TempFile("b.err", "// run" & vbCrLf & "stack overflow at 0xC010" & vbCrLf))
        Assert.Equal(1, Failed.ErrorCount)
        Assert.Equal("stack overflow at 0xC010", Failed.LineError(0))
    End Sub

    <Fact>
    Public Sub FilesRenumberOnRemoveInsertAndMove()
        Dim Work As New Project("w.nqp", "\tmp\")
        For Each Name As String In {"a", "b", "c", "d"}
            Work.AddFile(New File(Name))
        Next
        Work.RemoveFile(1)
        Work.AddFile(New File("e"), 0)
        Work.MoveFile(0, 2)
        Work.RemoveFile(9)
        ' a, b, c, d get IDs 0 to 3. Removing 1 gives a c d, inserting e at 0 gives e a c d, and
        ' moving 0 to 2 gives a c e d. Removing 9 changes nothing, and the IDs follow the new
        ' positions.
        Assert.Equal({"a0", "c1", "e2", "d3"}, Work.FilesList.Cast(Of File)().Select(Function(f) f.Name & f.ID).ToArray())
        Assert.Equal(4, Work.FileCount)
        ' An added file takes the project's path.
        Assert.True(Work.FilesList(2).Path = "\tmp\")
    End Sub

    <Fact>
    Public Sub ProjectSavesAndOpensTheSameProject()
        ' Separators become backslashes, because the path check below splits on the last
        ' backslash.
        Dim Name As String = TempFile("r.nqp", "").Replace("/", "\")
        Dim Saved As New Project
        Saved.OpenProject(Name)
        Saved.Name = "rover"
        Saved.Device = "01_NanoCore12DX.trg"
        Saved.AddFile(New File("main.nqb"))
        Saved.AddFile(New File("motor.nqb"))
        Saved.SaveProject()
        Assert.False(Saved.isDirty)
        Dim Opened As New Project
        Opened.OpenProject(Name)
        Assert.Equal({"rover", "01_NanoCore12DX.trg", "main.nqb", "motor.nqb"}, {Opened.Name, Opened.Device, Opened.FilesList(0).Name, Opened.FilesList(1).Name})
        ' Each file's path is the project file's directory, up to and including the last
        ' backslash.
        Assert.Equal(Name.Substring(0, Name.LastIndexOf("\"c) + 1), Opened.FilesList(1).Path)
        Assert.False(Opened.isDirty)
    End Sub

    <Fact>
    Public Sub RecentListKeepsFourNewestFirstWithoutRepeats()
        ' Empty recent slots make the menu start with a disabled "None" item.
        SaveSetting("nqbasic", "recent", "proj1", "")
        SaveSetting("nqbasic", "recent", "proj2", "")
        SaveSetting("nqbasic", "recent", "proj3", "")
        SaveSetting("nqbasic", "recent", "proj4", "")
        Dim Main As frmMain = Ide.Start()
        Assert.Equal("None", Main.mnuRecentProject1.Text)
        Assert.False(Main.mnuRecentProject1.Enabled)
        ' AddToRecentProjects is private, so the test reaches it by reflection.
        Dim Add As Reflection.MethodInfo = GetType(frmMain).GetMethod("AddToRecentProjects", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each Name As String In {"a.nqp", "b.nqp", "c.nqp", "d.nqp", "b.nqp", "e.nqp"}
            Add.Invoke(Main, {Name})
        Next
        ' After a to d the list reads d c b a. Adding b again moves it to the top, giving b d c a,
        ' and e then pushes a out, giving e b d c.
        Assert.Equal({"e.nqp", "b.nqp", "d.nqp", "c.nqp"}, {Main.mnuRecentProject1.Text, Main.mnuRecentProject2.Text, Main.mnuRecentProject3.Text, Main.mnuRecentProject4.Text})
        Main.Dispose()
    End Sub
End Class
