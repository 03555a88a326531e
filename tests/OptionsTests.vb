Imports System.Windows.Forms
Imports dalmeDex

Public Class OptionsTests
    ''' <summary>
    ''' The handler is registered before the action runs so that it is already waiting when the
    ''' options dialog appears; it applies Change and then presses Ok.
    ''' </summary>
    Private Shared Sub WithOptions(ByVal Main As frmMain, ByVal Action As frmMain.AppAction, ByVal Change As Action(Of frmOptions))
        Ui.WhenShown(Function(f) TypeOf f Is frmOptions, Sub(f)
                                                            Change(CType(f, frmOptions))
                                                            ' Ok both applies the edits made by Change and
                                                            ' closes the dialog.
                                                            CType(f, frmOptions).btnOk.PerformClick()
                                                        End Sub)
        Main.ExecuteAppAction(Action)
    End Sub

    <Fact>
    Public Sub StyleEditorRecoloursOpenEditors()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "dim x")
        Edit.seMain.Select(0, 3)
        ' Before any change the default style colours the keyword dim blue.
        Assert.Equal(Drawing.Color.Blue.ToArgb(), Edit.seMain.SelectionColor.ToArgb())
        WithOptions(Main, frmMain.AppAction.OptionsStyleEditor, Sub(Options)
                                                                  ' The style-editor action opens the dialog directly
                                                                  ' on its style tab.
                                                                  Assert.Same(Options.tpStyleEditor, Options.tcOptions.SelectedTab)
                                                                  ' Entry 0 is the style that colours dim here; it is
                                                                  ' set to red, and selecting entry 1 afterwards moves
                                                                  ' off it before Ok is pressed.
                                                                  Options.styleListBox.SelectedIndex = 0
                                                                  Options.foreColorButton.Color = Drawing.Color.Red
                                                                  Options.styleListBox.SelectedIndex = 1
                                                              End Sub)
        ' The editor opened before the dialog is recoloured in place, so dim now reads red without
        ' reopening the file.
        Edit.seMain.Select(0, 3)
        Assert.Equal(Drawing.Color.Red.ToArgb(), Edit.seMain.SelectionColor.ToArgb())
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub EditorTabSavesModeAndPortAndClearsRecentProjects()
        ' COM3 is pointed at an existing empty file, the way Line.Run points COM1 at its
        ' pseudo-terminal; port 3 is then expected in the port list.
        Environment.SetEnvironmentVariable("COM3", TempFile("com3", ""))
        ' A recent project is stored first so the menu shows it at start and its clearing can be
        ' checked afterwards.
        SaveSetting("nqbasic", "recent", "proj1", "C:\old.nqp")
        Dim Main As frmMain = Ide.Start()
        Assert.Equal("C:\old.nqp", Main.mnuRecentProject1.Text)
        Dim Ports As Object() = Nothing
        WithOptions(Main, frmMain.AppAction.OptionsEditor, Sub(Options)
                                                             Ports = Options.cbCOM.Items.Cast(Of Object)().ToArray()
                                                             Options.rbPin.Checked = True
                                                             ' The port list holds integers, so the item selected
                                                             ' is the number 3; the setting saved afterwards is
                                                             ' its text "3".
                                                             Options.cbCOM.SelectedItem = 3
                                                             Options.clrRcPrj.PerformClick()
                                                         End Sub)
        Assert.Contains(CObj(3), Ports)
        ' Mode, port and the cleared recent list are all read back from the nqbasic settings
        ' store, showing that Ok wrote them.
        Assert.Equal("pin", GetSetting("nqbasic", "setting", "emode", ""))
        Assert.Equal("3", GetSetting("nqbasic", "loader", "comport", ""))
        Assert.Equal("", GetSetting("nqbasic", "recent", "proj1", "x"))
        Main.Dispose()
        ' The edit mode is set back to port so later tests start from that mode.
        SaveSetting("nqbasic", "setting", "emode", "port")
    End Sub

    <Fact>
    Public Sub TheEditorTakesKeysAfterOptionsAndAbout()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "")
        WithOptions(Main, frmMain.AppAction.OptionsEditor, Sub(Options)
                                                         End Sub)
        ' The About box is dismissed by raising a click on its first label instead of closing it
        ' directly.
        Ui.WhenShown(Function(f) TypeOf f Is frmAbout, Sub(f) Ui.Raise(CType(f, frmAbout).Label1, "OnClick", EventArgs.Empty))
        Main.mnuAbout.PerformClick()
        ' xdotool types into whichever window has focus, so after both dialogs the editor is
        ' focused again before the keys are sent.
        Edit.seMain.Focus()
        Line.X("type --delay 20 ab")
        ' Keys arrive through the X server and not at once, so the UI is pumped for up to 2000 ms
        ' until the text appears.
        Ui.Pump(2000, Function() Edit.seMain.Text = "ab")
        Assert.Equal("ab", Edit.seMain.Text)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub TargetTabShowsAndSavesTheTargetIni()
        Dim Main As frmMain = Ide.Start()
        ' The target's own ini file is edited by this test, so its text is kept and written back
        ' in Finally.
        Dim Ini As String = AppDomain.CurrentDomain.BaseDirectory & "targets/01_NanoCore12DX.ini"
        Dim Original As String = IO.File.ReadAllText(Ini)
        Try
            Dim Shown As String = Nothing
            WithOptions(Main, frmMain.AppAction.OptionsTarget, Sub(Options)
                                                                 Shown = Options.tbCode.Text & " " & Options.tbStack.Text & " " & Options.tbPLL.Text
                                                                 ' The stack is entered in hex; the saved ini holds
                                                                 ' it in decimal, and 0x2000 = 8192.
                                                                 Options.tbStack.Text = "0x2000"
                                                             End Sub)
            ' These are the code, stack and PLL values the dialog showed before the edit.
            Assert.Equal("0xC000 0x1000 24000000", Shown)
            Dim Saved As New IniFileHandler
            Saved.LoadIniFile(Ini)
            Assert.Equal("8192", Saved.GetKey(New IniKey("STACK", "configuration", IniKey.KeyTypeEnum.KeyInteger)))
            Assert.Equal("NanoCore12DX", Saved.GetKey(New IniKey("name", "desc", IniKey.KeyTypeEnum.KeyString)))
            ' With no named target the list stays empty, and Ok closes the dialog.
            IO.File.Move(Ini, Ini & ".off")
            WithOptions(Main, frmMain.AppAction.OptionsTarget, Sub(Options) Shown = CStr(Options.cbTarget.Items.Count))
            Assert.Equal("0", Shown)
            Main.Dispose()
        Finally
            ' Even if an assert fails, the renamed copy is deleted and the original text is
            ' written back.
            IO.File.Delete(Ini & ".off")
            IO.File.WriteAllText(Ini, Original)
        End Try
    End Sub

    <Fact>
    Public Sub WindowsAboutAndHelpContent()
        Dim Main As frmMain = Ide.Start()
        Dim First As frmEdit = Ide.NewEditor(Main, "a")
        Dim Second As frmEdit = Ide.NewEditor(Main, "b")
        Main.mnuTileVertical.PerformClick()
        ' Vertical tiling puts the children side by side in normal state: same top, different
        ' left; horizontal tiling stacks them with the same left, and cascading offsets both.
        Assert.Equal(FormWindowState.Normal, Second.WindowState)
        Assert.Equal(First.Top, Second.Top)
        Assert.NotEqual(First.Left, Second.Left)
        Main.mnuTileHorizontal.PerformClick()
        Assert.Equal(First.Left, Second.Left)
        Main.mnuCascade.PerformClick()
        Assert.NotEqual(First.Top, Second.Top)
        Assert.NotEqual(First.Left, Second.Left)

        Dim AboutText As String = Nothing
        Ui.WhenShown(Function(f) TypeOf f Is frmAbout, Sub(f)
                                                          AboutText = CType(f, frmAbout).Label1.Text & " " & CType(f, frmAbout).Label2.Text
                                                          f.Close()
                                                      End Sub)
        Main.mnuAbout.PerformClick()
        ' The two labels of the About box, joined by a space, give the name and version.
        Assert.Equal("nqBASIC IDE Version 1.0", AboutText)

        ' Help > Content hands this folder to the file manager, a host program.
        Assert.True(IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\docs\index.html"))
        ' The form is disposed so the next test starts with a fresh IDE.
        Main.Dispose()
    End Sub
End Class
