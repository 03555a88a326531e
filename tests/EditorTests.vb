Imports System.Windows.Forms
Imports dalmeDex
Imports Action = dalmeDex.frmMain.AppAction

Public Class EditorTests
    <Fact>
    Public Sub SplashClosesOnceTheMainWindowIsReady()
        ' Setting Done on a shown splash must make it dispose itself; the pump waits up to four
        ' seconds for that.
        Dim Splash As New frmSplash
        Splash.Show()
        Splash.Done = True
        Ui.Pump(4000, Function() Splash.IsDisposed)
        Assert.True(Splash.IsDisposed)
    End Sub

    <Fact>
    Public Sub TheEditorTakesKeysOnceTheSplashHasGone()
        Dim Source As String = TempFile("typed.nqb", "")
        Dim Typed As String = Nothing
        ' The hook acts only on the main window once no splash form is open, so that the keys go
        ' to an editor the splash no longer covers.
        Ui.WhenShown(Function(f) TypeOf f Is frmMain AndAlso Not Application.OpenForms.OfType(Of frmSplash)().Any(),
                     Sub(f)
                         Try
                             Dim Edit As frmEdit = Ide.Editor(CType(f, frmMain))
                             Dim At As Drawing.Point = Edit.seMain.PointToScreen(New Drawing.Point(40, 40))
                             ' A real pointer click and real keystrokes go to a point 40 pixels
                             ' inside the editor, so the keys travel the whole window-system path.
                             Line.X("mousemove " & At.X & " " & At.Y & " click 1")
                             Line.X("type --delay 20 ab")
                             ' The pump waits up to two seconds for the two typed characters to
                             ' arrive before the text is read.
                             Ui.Pump(2000, Function() Edit.seMain.Text = "ab")
                             Typed = Edit.seMain.Text
                         Finally
                             ' The window is disposed even when a step throws. Typed stays Nothing
                             ' if the hook never ran, which fails the final assertion.
                             f.Dispose()
                         End Try
                     End Sub)
        ' Startup.Main is called only after the hook is set, so the hook sees the main window it
        ' shows.
        Startup.Main({Source.Replace("/", "\")})
        Assert.Equal("ab", Typed)
    End Sub

    <Fact>
    Public Sub ArgumentsShowLogAndExportAndOpenAFile()
        Dim Source As String = TempFile("blink.nqb", "dim led as new dio(1)" & vbCrLf & "led.PIN_Out(1, 1)")
        ' With -log, the RTF and HTML export items are visible and the log tab is present; the
        ' file after -edit opens in its own editor.
        Dim Main As frmMain = Ide.Start("-log", "-edit", Source.Replace("/", "\"))
        Assert.True(Main.mnuSaveToRtf.Visible)
        Assert.True(Main.mnuSaveToHTML.Visible)
        Assert.Contains(Main.tpLog, Main.tcStatus.TabPages.Cast(Of TabPage)())
        Dim Edit As frmEdit = Main.MdiChildren.OfType(Of frmEdit)().Single()
        Assert.Equal("blink.nqb", Edit.Text)
        ' The CRLF line break in the file comes back as a single vbLf in the editor.
        Assert.Equal("dim led as new dio(1)" & vbLf & "led.PIN_Out(1, 1)", Edit.seMain.Text)
        Edit.seMain.Select(0, 3)
        ' The first three characters, "dim", must be coloured blue by the language's styles.
        Assert.Equal(Drawing.Color.Blue.ToArgb(), Edit.seMain.SelectionColor.ToArgb())
        Main.ExecuteAppAction(Action.SelectAll)
        ' With -log, each executed app action is written to the log.
        Assert.Contains("AppAction SelectAll", Main.rtbLog.Text)
        Main.Dispose()

        Dim Plain As frmMain = Ide.Start()
        ' Without -log, the log tab page is disposed rather than shown.
        Assert.True(Plain.tpLog.IsDisposed)
        Assert.False(Plain.mnuSaveToRtf.Visible)
        Plain.Dispose()
    End Sub
End Class

Public Class EditingTests
    Private Shared Function Popup(ByVal Menu As Menu) As String()
        ' OnPopup is protected, so it is invoked by reflection; this runs the menu's Popup
        ' handlers, which set what is visible and enabled before the texts are read.
        Menu.GetType().GetMethod("OnPopup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Menu, New Object() {EventArgs.Empty})
        Return Menu.MenuItems.Cast(Of MenuItem)().Where(Function(m) m.Visible).Select(Function(m) m.Text).ToArray()
    End Function

    <Fact>
    Public Sub NewSaveAsSaveAndSaveAllFollowTheDirtyState()
        Dim Main As frmMain = Ide.Start()
        ' A new editor starts untitled and marked dirty with "*", so Save File is enabled once the
        ' File menu's popup handler has run.
        Dim Edit As frmEdit = Ide.NewEditor(Main, "dim a as new adc(1)")
        Assert.Equal("Untitled*", Edit.Text)
        Main.GetType().GetMethod("mnuFile_Popup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, New Object() {Main.mnuFile, EventArgs.Empty})
        Assert.True(Main.mnuSaveFile.Enabled)
        Dim Target As String = TempFile("first.nqb", "")
        ' The temporary file is deleted so that Save As writes a fresh file at that path.
        IO.File.Delete(Target)
        ' The answer is queued for the dialog titled "Save As" before the action that opens it.
        Ui.Answer("Save As", Target)
        Main.ExecuteAppAction(frmMain.AppAction.SaveFileAs)
        Assert.Equal("dim a as new adc(1)", IO.File.ReadAllText(Target))
        Main.Dispose()

        Dim Reopened As frmMain = Ide.Start(Target.Replace("/", "\"))
        Dim Opened As frmEdit = Ide.Editor(Reopened)
        Opened.seMain.Select(Opened.seMain.TextLength, 0)
        ' One typed line makes the reopened file dirty; saving clears both the "*" and IsDirty.
        Ide.TypeText(Opened, vbLf & "x = 1")
        Assert.Equal("first.nqb*", Opened.Text)
        Reopened.ExecuteAppAction(frmMain.AppAction.SaveFile)
        Assert.Equal("first.nqb", Opened.Text)
        Assert.False(Opened.xFile.IsDirty)
        ' The file on disk holds CRLF, although the editor holds "dim a as new adc(1)" & vbLf & "x
        ' = 1".
        Assert.Equal("dim a as new adc(1)" & vbCrLf & "x = 1", IO.File.ReadAllText(Target))
        Reopened.Dispose()
    End Sub

    <Fact>
    Public Sub MenusOverAMaximizedEditorShowWhatTheirPopupsCompute()
        Dim Main As frmMain = Ide.Start()
        Popup(Main.mnuFile)
        Dim Edit As frmEdit = Ide.NewEditor(Main, "a")
        Assert.Equal(FormWindowState.Maximized, Edit.WindowState)
        ' With a maximized MDI child, the form shows its private ActiveMenu, read by reflection.
        ' Its File item is a different object from mnuFile, so the popup must work on that copy
        ' too.
        Dim Shown As MainMenu = CType(GetType(Form).GetProperty("ActiveMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Main), MainMenu)
        Dim File As MenuItem = Shown.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = Main.mnuFile.Text)
        Assert.NotSame(Main.mnuFile, File)
        Popup(File)
        ' Only items that are both enabled and visible, separators left out, are compared in
        ' order.
        Assert.Equal({"New File", "Save File", "Save File As", "Open File", "Print", "Print Preview", "Page Setup", "Exit"},
                     File.MenuItems.Cast(Of MenuItem)().Where(Function(m) m.Enabled AndAlso m.Visible AndAlso m.Text <> "-").Select(Function(m) m.Text).ToArray())
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub TabInsertsOneTab()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "a")
        ' What Mono sends for a press of Tab: sometimes the key alone, else the key, then its character.
        Dim WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' &H100 is a key-down message for Tab. The loop sends it twice and then one &H102
        ' character message with code 9: one press as the key alone, and one as the key followed
        ' by its character.
        Dim KeyDown As Message = Message.Create(Edit.seMain.Handle, &H100, New IntPtr(Keys.Tab), IntPtr.Zero)
        For Each Sent As Message In {KeyDown, KeyDown, Message.Create(Edit.seMain.Handle, &H102, New IntPtr(9), IntPtr.Zero)}
            WndProc.Invoke(Edit.seMain, {Sent})
        Next
        ' Each key-down inserts one tab and the character message adds none, so two presses give
        ' exactly two tabs after "a".
        Assert.Equal("a" & vbTab & vbTab, Edit.seMain.Text)
        ' Before each tab is inserted the editor stops treating the input as continued typing, so
        ' each tab is its own undo step and one undo removes only the last.
        Main.mnuEditUndo.PerformClick()
        Assert.Equal("a" & vbTab, Edit.seMain.Text)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub OpenFileFromTheDialogAndExportRtfAndHtml()
        Dim Source As String = TempFile("show.nqb", "dim s as new sci(9600) // line")
        Dim Main As frmMain = Ide.Start("-edit")
        Ui.Answer("Open", Source)
        Main.ExecuteAppAction(frmMain.AppAction.OpenFile)
        Dim Edit As frmEdit = Ide.Editor(Main)
        Assert.Equal("dim s as new sci(9600) // line", Edit.seMain.Text)
        Ui.Answer("Save to RTF", Path.GetDirectoryName(Source) & "/show.rtf")
        Main.ExecuteAppAction(frmMain.AppAction.SaveToRTF)
        ' The RTF export must begin with the RTF header "{\rtf".
        Assert.StartsWith("{\rtf", IO.File.ReadAllText(Path.GetDirectoryName(Source) & "/show.rtf"))
        Ui.Answer("Save to HTML", Path.GetDirectoryName(Source) & "/show.html")
        Main.ExecuteAppAction(frmMain.AppAction.SaveToHTML)
        Dim Html As String = IO.File.ReadAllText(Path.GetDirectoryName(Source) & "/show.html")
        ' ColorTranslator.ToHtml gives the name "Blue" for that known colour, and a non-bold style
        ' adds no font-weight, so the keyword's span reads exactly so.
        Assert.Contains("<span style=""color:Blue"">dim</span>", Html)
        ' The trailing comment "// line" ends a styled span of its own.
        Assert.Contains(">// line</span>", Html)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub PrintPreviewPrintAndPageSetupUseTheEditorsDocument()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "one" & vbLf & "two")
        ' Whether each job that ends went to a preview.
        Dim Printed As New List(Of Boolean)
        ' Each finished print job records whether its print controller was a preview, so the list
        ' tells previews from real prints in order.
        AddHandler Edit.seMain.PrintSettings.PrintDocument.EndPrint, Sub(s, e) Printed.Add(CType(s, Drawing.Printing.PrintDocument).PrintController.IsPreview)
        Dim Preview As PrintPreviewDialog = Nothing
        Ui.WhenShown(Function(f) TypeOf f Is PrintPreviewDialog, Sub(f)
                                                                    Preview = CType(f, PrintPreviewDialog)
                                                                    Ui.Pump(500)
                                                                    f.Close()
                                                                End Sub)
        ' The hook keeps a reference to the preview dialog, pumps half a second so the preview can
        ' render, then closes it.
        Main.ExecuteAppAction(frmMain.AppAction.PrintPreview)
        ' The preview must render the editor's own PrintDocument, under a name made from "nqBasic
        ' - " and the editor's title.
        Assert.Same(Edit.seMain.PrintSettings.PrintDocument, Preview.Document)
        Assert.Equal("nqBasic - Untitled", Preview.Document.DocumentName)
        ' Exactly one job ran, and it was a preview, though the editor sets a standard controller
        ' before the dialog opens.
        Assert.Equal({True}, Printed)
        Assert.Equal(ActiproSoftware.SyntaxEditor.WordWrapType.None, Edit.seMain.WordWrap)
        ' Print goes through the print dialog to the machine's printer (a CUPS PDF printer).
        Printed.Clear()
        ' Print shows a dialog titled "Print"; the hook notes its button texts and presses OK,
        ' with any "&" mnemonic removed before comparing.
        Dim Buttons As New List(Of String)
        Ui.WhenShown(Function(f) f.Text = "Print", Sub(f)
                                                       Buttons.AddRange(Ui.AllControls(f).OfType(Of Button)().Select(Function(b) b.Text))
                                                       Ui.AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
                                                   End Sub)
        Main.ExecuteAppAction(frmMain.AppAction.Print)
        ' The real print ends as a single non-preview job.
        Assert.Equal({False}, Printed)
        Dim Margins As String = Nothing
        Ui.WhenShown(Function(f) f.Text = "Page Setup", Sub(f)
                                                            ' The margins are read while the Page Setup dialog
                                                            ' is open, before OK is pressed.
                                                            Margins = Edit.seMain.PrintSettings.PrintDocument.DefaultPageSettings.Margins.ToString()
                                                            Ui.AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
                                                        End Sub)
        Main.ExecuteAppAction(frmMain.AppAction.PageSetup)
        Assert.Equal("[Margins Left=30 Right=30 Top=75 Bottom=75]", Margins)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub UndoAndRedoFromMenuToolbarAndTheNamedLists()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "abc")
        ' NewEditor's "abc" is recorded as one Typing step. Comment and then Indent give vbTab &
        ' "//abc", and the undo names list newest first.
        Main.ExecuteAppAction(frmMain.AppAction.Comment)
        Main.ExecuteAppAction(frmMain.AppAction.Indent)
        Assert.Equal(vbTab & "//abc", Edit.seMain.Text)
        Assert.Equal(New String() {"Indent", "Comment", "Typing"}, Popup(Main.undoNames))
        ' The second undo name undoes both Indent and Comment at once, leaving "abc" and the two
        ' steps on the redo list in the order they are redone.
        Main.undoName2MenuItem.PerformClick()
        Assert.Equal("abc", Edit.seMain.Text)
        Assert.Equal(New String() {"Comment", "Indent"}, Popup(Main.redoNames))
        ' The toolbar's redo button is pressed through its private click handler, invoked by
        ' reflection; it redoes Comment only.
        Main.GetType().GetMethod("tbMain_ButtonClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, New Object() {Main.tbMain, New ToolBarButtonClickEventArgs(Main.tbbRedo)})
        Assert.Equal("//abc", Edit.seMain.Text)
        Main.mnuEditUndo.PerformClick()
        Assert.Equal("abc", Edit.seMain.Text)
        Main.mnuEditRedo.PerformClick()
        ' The menu redo and the first redo name each redo one step: Comment, then Indent. With
        ' nothing left, the list shows "(No Actions)".
        Main.redoName1MenuItem.PerformClick()
        Assert.Equal(vbTab & "//abc", Edit.seMain.Text)
        Assert.Equal(New String() {"(No Actions)"}, Popup(Main.redoNames))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub ClipboardDeleteSelectAllAndLineCommands()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "one" & vbLf & "two")
        Edit.seMain.Select(0, 3)
        ' Cutting "one" leaves vbLf & "two", and pasting at the end gives vbLf & "twoone".
        Main.mnuEditCut.PerformClick()
        Assert.Equal(vbLf & "two", Edit.seMain.Text)
        Edit.seMain.Select(Edit.seMain.TextLength, 0)
        Main.mnuEditPaste.PerformClick()
        Assert.Equal(vbLf & "twoone", Edit.seMain.Text)
        ' Offsets 1 to 3 are "two". It is copied and then deleted, leaving vbLf & "one"; pasting
        ' at the caret, offset 1, puts "two" back.
        Edit.seMain.Select(1, 3)
        Main.mnuEditCopy.PerformClick()
        Main.mnuEditDelete.PerformClick()
        Assert.Equal(vbLf & "one", Edit.seMain.Text)
        Main.mnuEditPaste.PerformClick()
        Main.mnuEditSelectAll.PerformClick()
        Assert.Equal(Edit.seMain.TextLength, Edit.seMain.Document.Selection.Length)
        ' With all text selected, Comment prefixes every line, the empty first line included.
        Main.mnuEditComment.PerformClick()
        Assert.Equal("//" & vbLf & "//twoone", Edit.seMain.Text)
        Main.mnuEditUncomment.PerformClick()
        Main.ExecuteAppAction(frmMain.AppAction.Indent)
        Main.ExecuteAppAction(frmMain.AppAction.Indent)
        Main.ExecuteAppAction(frmMain.AppAction.Outdent)
        ' After Uncomment, two indents and one outdent leave one tab at the start of each line.
        Assert.Equal(vbTab & vbLf & vbTab & "twoone", Edit.seMain.Text)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub FindAndReplaceKeepTheirOptions()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "Led on" & vbLf & "led off" & vbLf & "LED")
        Edit.seMain.Select(0, 0)
        Main.ExecuteAppAction(frmMain.AppAction.FindReplace)
        Dim Find As frmFindReplace = Application.OpenForms.OfType(Of frmFindReplace)().Single()
        ' Searching from offset 0 with Match Case set skips "Led" and finds "led" at offset 7:
        ' "Led on" has six characters, and its line break is the seventh.
        Find.txtFind.Text = "led"
        Find.chkMatchCase.Checked = True
        Find.btnFindNext.PerformClick()
        Assert.Equal(7, Edit.seMain.SelectionStart)
        Find.txtReplace.Text = "lamp"
        ' Replace All then ignores case, so "Led", "led" and "LED" all become "lamp".
        Find.chkMatchCase.Checked = False
        Dim Message As Func(Of String) = Ui.NextMessage()
        Find.btnReplaceAll.PerformClick()
        Assert.Equal("3 occurrence(s) replaced.", Message())
        Assert.Equal("lamp on" & vbLf & "lamp off" & vbLf & "lamp", Edit.seMain.Text)
        Find.btnClose.PerformClick()
        Main.ExecuteAppAction(frmMain.AppAction.FindReplace)
        Dim Again As frmFindReplace = Application.OpenForms.OfType(Of frmFindReplace)().Single()
        ' Reopening the dialog keeps the last find and replace texts.
        Assert.Equal("led", Again.txtFind.Text)
        Assert.Equal("lamp", Again.txtReplace.Text)
        Message = Ui.NextMessage()
        ' Every "led" has been replaced, so Find Next now reports that the text is not found.
        Again.btnFindNext.PerformClick()
        Assert.Equal("The text was not found.", Message())
        Again.Close()
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub GoToLineMovesTheCaretAndRefusesBadNumbers()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "a" & vbLf & "bb" & vbLf & "ccc")
        Dim Messages As New List(Of String)
        Ui.WhenShown(Function(f) TypeOf f Is frmGoToLine, Sub(f)
                                                             Dim Dialog As frmGoToLine = CType(f, frmGoToLine)
                                                             ' The label gives the valid range 1 to the line
                                                             ' count, here 3. "9" is outside it and "x" is not a
                                                             ' number; each is refused with its own message.
                                                             Assert.Equal("Line number (1 - 3):", Dialog.lineNumberLabel.Text)
                                                             For Each Entry As String In {"9", "x"}
                                                                 Dim Message As Func(Of String) = Ui.NextMessage()
                                                                 Dialog.lineNumberTextBox.Text = Entry
                                                                 Dialog.okButton.PerformClick()
                                                                 Messages.Add(Message())
                                                             Next
                                                             Dialog.lineNumberTextBox.Text = "2"
                                                             Dialog.okButton.PerformClick()
                                                         End Sub)
        Main.mnuGoTo.PerformClick()
        Assert.Equal({"Please enter a valid line number within the range.", "Please enter a valid number."}, Messages)
        Assert.Equal(2, Edit.seMain.SelectionStart)
        Assert.Equal("Line: 2", Main.pLine.Text)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub MemberAndConstantListsAndTheCaretPanels()
        Dim Main As frmMain = Ide.Start()
        Dim Edit As frmEdit = Ide.NewEditor(Main, "dim ser as new sci(")
        ' After "sci(" the list offers the baud rates, 115200 among them.
        Assert.Contains("115200", Ide.MemberList(Edit))
        Ide.TypeText(Edit, "9600)" & vbLf & "system.")
        Assert.Equal({"Delay", "Delay_cycles", "CRC_Calc", "INTS_Off", "INTS_On", "Sleep", "PLL_Set"}, Ide.MemberList(Edit))
        ' Enter inserts the selected Delay item. The column is 14 because "system.Delay(" has 13
        ' characters before the caret, which sits between the brackets.
        Ui.KeyDown(Edit.seMain, Keys.Enter)
        Assert.EndsWith("system.Delay()", Edit.seMain.Text)
        Assert.Equal("Delay(<microseconds>): the time to wait, in microseconds", Main.pDesc.Text)
        Assert.Equal({"Line: 2", "Col: 14", "Char: 14"}, {Main.pLine.Text, Main.pCol.Text, Main.pChar.Text})
        Edit.seMain.Select(Edit.seMain.TextLength, 0)
        Ide.TypeText(Edit, vbLf & "ser.")
        Assert.Contains("SER_Setup", Ide.MemberList(Edit))
        ' Escape closes the serial member list without inserting anything.
        Ui.KeyDown(Edit.seMain, Keys.Escape)
        Ide.TypeText(Edit, vbLf & "pin_out(PIN_0,")
        Assert.Equal({"LOW", "HIGH"}, Ide.MemberList(Edit))
        ' Down selects HIGH, the second item, and its description appears in pDesc before Enter
        ' inserts it.
        Ui.KeyDown(Edit.seMain, Keys.Down)
        Assert.Equal("PIN_Out(..., <Value>): the level to drive drive the supply voltage", Main.pDesc.Text)
        Ui.KeyDown(Edit.seMain, Keys.Enter)
        Assert.EndsWith("pin_out(PIN_0,HIGH", Edit.seMain.Text)
        Ide.TypeText(Edit, ")" & vbLf & "adc_read(1,")
        ' After "adc_read(1," no list opens, but the description of the argument still appears.
        Assert.Empty(Ide.MemberList(Edit))
        Assert.Equal("ADC_Read(..., <result>): the variable that gets the value", Main.pDesc.Text)
        Main.Dispose()
    End Sub
End Class
