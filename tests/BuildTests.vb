Imports System.Diagnostics
Imports System.Windows.Forms
Imports dalmeDex

Public Class BuildTests
    ''' <summary>
    ''' Writes the given text as main.nqb in a temporary folder, then writes a blink.nqp project
    ''' beside it whose [source] section names 01_NanoCore12DX.nqb and main.nqb. Returns that folder
    ''' for the tests to build in.
    ''' </summary>
    Private Shared Function Project(ByVal Main As String) As String
        Dim Folder As String = Path.GetDirectoryName(TempFile("main.nqb", Main))
        IO.File.WriteAllText(Folder & "/blink.nqp", "[project]" & vbCrLf & "projectname = ""blink""" & vbCrLf & "[source]" & vbCrLf & "file0 = ""01_NanoCore12DX.nqb""" & vbCrLf & "file1 = ""main.nqb""" & vbCrLf)
        Return Folder
    End Function

    <Fact>
    Public Sub BuildListsErrorsThenBuildsAfterTheFix()
        Dim Folder As String = Project("a = 1" & vbCrLf & "led.PIN_Out(1, 1")
        Dim Main As frmMain = Ide.Start(Folder.Replace("/", "\") & "\blink.nqp")
        Dim Edit As frmEdit = Ide.Editor(Main)
        ' A Terminal among the windows is passed over by the build.
        Main.mnuTerminal.PerformClick()
        ' The message hook is taken before the build so that it catches the message box the build
        ' shows.
        Dim Message As Func(Of String) = Ui.NextMessage()
        Main.ExecuteAppAction(frmMain.AppAction.Build)
        Assert.Equal("There was a build error!", Message())
        Assert.Same(Main.tpError, Main.tcStatus.SelectedTab)
        Dim Item As ListViewItem = Main.lvError.Items.Cast(Of ListViewItem)().Single()
        Assert.Equal({"main.nqb", "2", "brackets do not balance"}, Item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
        ' The error marks only line index 1, the second line, with an indicator, and the first
        ' line stays unmarked.
        Assert.Equal(1, Edit.seMain.Document.Lines(1).Indicators.Count)
        Assert.Equal(0, Edit.seMain.Document.Lines(0).Indicators.Count)
        Item.Selected = True
        ' lvError_Click is private, so it is invoked by reflection with the item already selected,
        ' as a click on the error would run it.
        Main.GetType().GetMethod("lvError_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, {Main.lvError, EventArgs.Empty})
        Assert.Equal(6, Edit.seMain.SelectionStart)

        ' Typing ")" at the very end balances the bracket. The unsaved edit makes the next build
        ' ask to save first, which is answered Yes.
        Edit.seMain.Select(Edit.seMain.TextLength, 0)
        Ide.TypeText(Edit, ")")
        Dim Question As Func(Of String) = Ui.NextMessage("Yes")
        Main.ExecuteAppAction(frmMain.AppAction.Build)
        Assert.Equal("Save all files in project before building?", Question())
        Assert.EndsWith("Build Successful", Main.rtbBuildStatus.Text)
        ' After a successful build, no blink.err is left and blink.S2 begins with "S2". The build
        ' also clears every indicator from the document.
        Assert.False(IO.File.Exists(Folder & "/blink.err"))
        Assert.StartsWith("S2", IO.File.ReadAllText(Folder & "/blink.S2"))
        Assert.Equal(0, Edit.seMain.Document.Indicators.Count)

        ' A changed project name makes the build ask to save the project, and the question is
        ' answered Cancel.
        Main.CurrentProject.Name = "blink2"
        Question = Ui.NextMessage("Cancel")
        Main.ExecuteAppAction(frmMain.AppAction.Build)
        Assert.Equal("Save project before building?", Question())
        Main.CurrentProject.isDirty = False
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub BuildAndLoadPutsTheProgramOnTheBoard()
        Dim Folder As String = Project("a = 1")
        ' Without a project nothing is built, so nothing is loaded.
        Dim Blank As frmMain = Ide.Start()
        Blank.mnuBuildLoad.PerformClick()
        Blank.Dispose()
        Using Board As Line = Line.Board()
            ' The board's port file is put behind COM1, and the loader's saved comport setting is
            ' 1.
            Environment.SetEnvironmentVariable("COM1", Board.PortFile)
            SaveSetting("nqbasic", "loader", "comport", "1")
            Dim Main As frmMain = Ide.Start(Folder.Replace("/", "\") & "\blink.nqp")
            ' A terminal on the board's port, once closed, leaves the port to QuickLoad.
            Main.mnuTerminal.PerformClick()
            Main.MdiChildren.OfType(Of frmTerminal)().Single().Close()
            Main.mnuBuildLoad.PerformClick()
            Dim Code As Byte() = Text.Encoding.ASCII.GetBytes("01_NanoCore12DX.nqb:1: //")
            Dim Flash As Byte() = Board.Flash(Function(f) f(&HFC000) = Asc("0"c) AndAlso f(&HFC001) = Asc("1"c))
            Dim Statements As String = String.Join(vbLf, IO.File.ReadAllLines(Folder & "/blink.sim"))
            ' The flash from &HFC000 on must hold the lines of blink.sim joined by vbLf, as ASCII
            ' bytes, with exactly as many bytes as that text has characters.
            Assert.Equal(Text.Encoding.ASCII.GetBytes(Statements), Flash.Skip(&HFC000).Take(Statements.Length).ToArray())
            ' The QuickLoad process that Build and Load started is ended here by its command line.
            Process.Start("pkill", "-f bin/quickload.exe").WaitForExit()
            Main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ToolsStartsUBug12()
        Dim Main As frmMain = Ide.Start()
        Main.mnuuBug12.PerformClick()
        ' Three seconds give the started program time to appear before pgrep looks for it. Any
        ' output from pgrep means a matching process is running.
        Threading.Thread.Sleep(3000)
        Dim Running As Process = Process.Start(New ProcessStartInfo("pgrep", "-f bin/ubug12.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.NotEqual("", Running.StandardOutput.ReadToEnd().Trim())
        Process.Start("pkill", "-f bin/ubug12.exe").WaitForExit()
        Main.Dispose()
    End Sub
End Class
