Imports System.Diagnostics
Imports System.Windows.Forms
Imports dalmeDex

''' <summary>
''' Projects are driven through menu items, through dialogs answered ahead of time by the Ui
''' helpers, and through private handlers called by reflection.
''' </summary>
Public Class ProjectTests
    ''' <summary>A project folder holding demo.nqp (the target's include and main.nqb) and main.nqb.</summary>
    Private Shared Function MakeProject(ByVal Main As String) As String
        ' The project lists the target include first and main.nqb second, but only main.nqb is
        ' written next to it; the include comes from the target.
        Dim Project As String = TempFile("demo.nqp", "[project]" & vbCrLf & "projectname = ""demo""" & vbCrLf & "[target]" & vbCrLf & "device = ""01_NanoCore12DX.trg""" & vbCrLf &
                                         "[source]" & vbCrLf & "file0 = ""01_NanoCore12DX.nqb""" & vbCrLf & "file1 = ""main.nqb""" & vbCrLf)
        ' The folder is taken from TempFile's path and joined with "/", the form that path has on
        ' this platform.
        IO.File.WriteAllText(Path.GetDirectoryName(Project) & "/main.nqb", Main)
        ' The result is returned with backslashes, the form the IDE shows, for example in the
        ' recent-project menu.
        Return Project.Replace("/", "\")
    End Function

    Private Shared Function TreeNames(ByVal Main As frmMain) As String()
        Dim Root As TreeNode = Main.tvProjectTree.Nodes(0)
        ' The root's text is the project name; each child reads as file name and colour name, and
        ' the colours seen here are Blue for the target include, Black for a main file already on
        ' disk and Red for main in a freshly made project.
        Return {Root.Text}.Concat(Root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & ":" & n.ForeColor.Name)).ToArray()
    End Function

    Private Shared Sub Invoke(ByVal Main As frmMain, ByVal Handler As String, ByVal ParamArray Args() As Object)
        ' The handlers are private instance methods, so reflection calls them with the same sender
        ' and event arguments the form's events would pass.
        Main.GetType().GetMethod(Handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, Args)
    End Sub

    <Fact>
    Public Sub NewProjectFromTheTemplate()
        Dim Main As frmMain = Ide.Start()
        ' TempFile creates the folder; deleting the file leaves a path that does not exist yet,
        ' for the save dialog to return.
        Dim Target As String = TempFile("robot.nqp", "")
        IO.File.Delete(Target)
        Dim Shown As String = Nothing
        ' The answer for the "New Project" file dialog is queued before the menu item opens it.
        Ui.Answer("New Project", Target)
        Ui.WhenShown(Function(f) TypeOf f Is frmNewProject, Sub(f)
                                                               Dim Form As frmNewProject = CType(f, frmNewProject)
                                                               Shown = Form.lblTargetDesc.Text & "|" & Form.tbProjectName.Text
                                                               Form.btnOk.PerformClick()
                                                           End Sub)
        Main.mnuNewProject.PerformClick()
        ' The UI is pumped for up to 3000 ms until the template dialog's handler has run.
        Ui.Pump(3000, Function() Shown IsNot Nothing)
        ' The project name comes from the chosen file name without its extension, so robot.nqp
        ' gives robot.
        Assert.Equal("NanoCore12DX program: the target's include file and a main source file|robot", Shown)
        Assert.Contains("projectname = ""robot""", IO.File.ReadAllText(Target))
        Assert.Equal({"robot", "01_NanoCore12DX.nqb:Blue", "main.nqb:Red"}, TreeNames(Main))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub OpenFromDialogCommandLineAndRecentList()
        Dim Project As String = MakeProject("dim led as new dio(1)")
        Dim Main As frmMain = Ide.Start()
        ' The dialog returns the forward-slash path, but the recent menu still shows the backslash
        ' form held in Project.
        Ui.Answer("Open Project", Project.Replace("\", "/"))
        Main.mnuOpenProject.PerformClick()
        Assert.Equal({"demo", "01_NanoCore12DX.nqb:Blue", "main.nqb:Black"}, TreeNames(Main))
        ' Opening a project opens only main.nqb in an editor, not the include.
        Assert.Equal({"main.nqb"}, Main.MdiChildren.Select(Function(f) f.Text).ToArray())
        Assert.Equal(Project, Main.mnuRecentProject1.Text)
        Main.Dispose()

        ' A second IDE reads the recent list the first one stored, so its first entry reopens demo
        ' together with main's text.
        Dim Again As frmMain = Ide.Start()
        Again.mnuRecentProject1.PerformClick()
        Assert.Equal("demo", Again.CurrentProject.Name)
        Assert.Equal("dim led as new dio(1)", Ide.Editor(Again).seMain.Text)
        Again.Dispose()

        Dim FromCommandLine As frmMain = Ide.Start(Project)
        ' Opened from the command line, CurrentProject.Path is the folder in backslash form with a
        ' trailing backslash.
        Assert.Equal(Path.GetDirectoryName(Project.Replace("\", "/")).Replace("/", "\") & "\", FromCommandLine.CurrentProject.Path)
        Assert.Single(FromCommandLine.MdiChildren)
        FromCommandLine.Dispose()
    End Sub

    <Fact>
    Public Sub SaveRenameAndCloseAChangedProject()
        Dim Project As String = MakeProject("")
        Dim Main As frmMain = Ide.Start(Project)
        ' The Project menu's Popup handler sets which items are enabled; it is called directly
        ' because no menu is opened, and Save starts disabled for an unchanged project.
        Invoke(Main, "mnuProject_Popup", Main.mnuProject, EventArgs.Empty)
        Assert.False(Main.mnuSaveProject.Enabled)
        Main.tvProjectTree.SelectedNode = Main.tvProjectTree.Nodes(0)
        ' Editing the root node's label renames the project, updates the window title and marks
        ' the project as changed, so Save becomes enabled.
        Invoke(Main, "tvProjectTree_AfterLabelEdit", Main.tvProjectTree, New NodeLabelEditEventArgs(Main.tvProjectTree.Nodes(0), "rover"))
        Assert.StartsWith("nqBasic - rover", Main.Text)
        Invoke(Main, "mnuProject_Popup", Main.mnuProject, EventArgs.Empty)
        Assert.True(Main.mnuSaveProject.Enabled)
        Main.mnuSaveProject.PerformClick()
        Assert.Contains("projectname = ""rover""", IO.File.ReadAllText(Project))
        Main.CurrentProject.Name = "rover2"
        ' NextMessage queues "Yes" for the next message box and returns a function that gives that
        ' box's text once it has been shown.
        Dim Question As Func(Of String) = Ui.NextMessage("Yes")
        ' Closing with an unsaved name change asks whether to save; the queued Yes writes rover2
        ' to the file.
        Main.Close()
        Assert.Equal("Current project has changed. Do you wish to save changes?", Question())
        Assert.Contains("projectname = ""rover2""", IO.File.ReadAllText(Project))
    End Sub

    <Fact>
    Public Sub ProjectSettingsChangeTargetOrderFilesAndName()
        Dim Project As String = MakeProject("")
        IO.File.WriteAllText(Path.GetDirectoryName(Project.Replace("\", "/")) & "/extra.nqb", "")
        Dim Main As frmMain = Ide.Start(Project)
        Dim Other As String = AppDomain.CurrentDomain.BaseDirectory & "targets/02_Other.ini"
        IO.File.WriteAllText(Other, "[desc]" & vbCrLf & "name = ""Other""" & vbCrLf & "[configuration]" & vbCrLf & "PLL = 8000000" & vbCrLf)
        Dim Files As New List(Of String)
        Try
            ' Each step records the file list in Files so the whole sequence is checked once the
            ' dialog is gone.
            Ui.WhenShown(Function(f) TypeOf f Is frmProjectSettings, Sub(f)
                                                                        Dim Settings As frmProjectSettings = CType(f, frmProjectSettings)
                                                                        Dim List As Func(Of String) = Function() String.Join(",", Settings.LBFiles.Items.Cast(Of String)())
                                                                        Files.Add(List())
                                                                        ' Choosing Other swaps the include for 02_Other.nqb
                                                                        ' and sets CurrentProject.Device to 02_Other.trg at
                                                                        ' once; the info label's first line shows PLL
                                                                        ' 8000000 as 8MHz.
                                                                        Settings.cbTarget.SelectedItem = "Other"
                                                                        Files.Add(Main.CurrentProject.Device & " " & Settings.lblTargetInfo.Text.Split(ControlChars.Cr)(0) & " " & List())
                                                                        Settings.tcProject.SelectedTab = Settings.tpFileOrder
                                                                        Settings.LBFiles.SelectedIndex = 0
                                                                        ' Down on index 0 swaps the first two entries,
                                                                        ' giving main.nqb,02_Other.nqb; Up then puts them
                                                                        ' back.
                                                                        Settings.btnDn.PerformClick()
                                                                        Files.Add(List())
                                                                        Settings.btnUp.PerformClick()
                                                                        Ui.Answer("Open", Path.GetDirectoryName(Project.Replace("\", "/")) & "/extra.nqb")
                                                                        ' With the Open dialog answered ahead of time, Add
                                                                        ' appends extra.nqb at the end of the list.
                                                                        Settings.btnAdd.PerformClick()
                                                                        Files.Add(List())
                                                                        Settings.LBFiles.SelectedIndex = 1
                                                                        Ui.NextMessage("Yes")
                                                                        ' Remove asks for confirmation; the queued Yes
                                                                        ' removes index 1, which is main.nqb.
                                                                        Settings.btnRm.PerformClick()
                                                                        Files.Add(List())
                                                                        ' The main file is found under its own target after it moved; with
                                                                        ' the list rebuilt, nothing is selected to remove or move.
                                                                        Settings.LBFiles.SelectedIndex = 0
                                                                        Settings.btnDn.PerformClick()
                                                                        ' Choosing NanoCore12DX again swaps the include
                                                                        ' back, giving 01_NanoCore12DX.nqb,extra.nqb; the
                                                                        ' Remove and Down clicks change nothing.
                                                                        Settings.cbTarget.SelectedItem = "NanoCore12DX"
                                                                        Settings.btnRm.PerformClick()
                                                                        Settings.btnDn.PerformClick()
                                                                        Files.Add(List())
                                                                        Settings.tbProjectName.Text = "lander"
                                                                        ' The dialog is closed without Ok, yet the new name
                                                                        ' lander is expected on the project afterwards.
                                                                        Settings.Close()
                                                                    End Sub)
            Main.cmProj_Prop.PerformClick()
        Finally
            ' The extra target ini is removed even if the dialog steps fail.
            IO.File.Delete(Other)
        End Try
        Assert.Equal({"01_NanoCore12DX.nqb,main.nqb", "02_Other.trg PLL:   8MHz 02_Other.nqb,main.nqb", "main.nqb,02_Other.nqb", "02_Other.nqb,main.nqb,extra.nqb", "02_Other.nqb,extra.nqb", "01_NanoCore12DX.nqb,extra.nqb"}, Files)
        Assert.Equal("lander", Main.CurrentProject.Name)
        Assert.Equal({"lander", "01_NanoCore12DX.nqb:Blue", "extra.nqb:Black"}, TreeNames(Main))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub TreeOpensFilesAndItsMenuRemovesAddsAndSaves()
        Dim Project As String = MakeProject("a = 1")
        IO.File.WriteAllText(Path.GetDirectoryName(Project.Replace("\", "/")) & "/extra.nqb", "")
        Dim Main As frmMain = Ide.Start(Project)
        ' The first child is the target include, which double-clicking opens read-only.
        Main.tvProjectTree.SelectedNode = Main.tvProjectTree.Nodes(0).Nodes(0)
        Invoke(Main, "tvProjectTree_DoubleClick", Main.tvProjectTree, EventArgs.Empty)
        Dim Include As frmEdit = Main.MdiChildren.OfType(Of frmEdit)().Single(Function(f) f.Text = "01_NanoCore12DX.nqb")
        Assert.True(Include.seMain.ReadOnly)
        Assert.StartsWith("// NanoCore12DX target include", Include.seMain.Text)

        Dim Edit As frmEdit = Main.MdiChildren.OfType(Of frmEdit)().Single(Function(f) f.Text = "main.nqb")
        ' The caret is moved to the end, so typing "0" turns "a = 1" into "a = 10".
        Edit.seMain.Select(Edit.seMain.TextLength, 0)
        Ide.TypeText(Edit, "0")
        Main.tvProjectTree.SelectedNode = Main.tvProjectTree.Nodes(0).Nodes(1)
        Dim Question As Func(Of String) = Ui.NextMessage("Yes")
        ' Building with an unsaved editor asks to save all files first; the queued Yes writes
        ' main.nqb before the build, which then reports success.
        Main.cmProj_Build.PerformClick()
        Assert.Equal("Save all files in project before building?", Question())
        Assert.Equal("a = 10", IO.File.ReadAllText(Path.GetDirectoryName(Project.Replace("\", "/")) & "/main.nqb"))
        Assert.EndsWith("Build Successful", Main.rtbBuildStatus.Text)

        Ui.Answer("Open", Path.GetDirectoryName(Project.Replace("\", "/")) & "/extra.nqb")
        ' With extra.nqb chosen in the Open dialog, Add File gives the root a third child.
        Main.cmProj_AddFile.PerformClick()
        Assert.Equal(3, Main.tvProjectTree.Nodes(0).Nodes.Count)
        IO.File.Delete(Path.GetDirectoryName(Project.Replace("\", "/")) & "/extra.nqb")
        ' The tree is rebuilt after extra.nqb is deleted on disk, so double-clicking its node
        ' reports the missing file.
        Main.DisplayProjectTree()
        Main.tvProjectTree.SelectedNode = Main.tvProjectTree.Nodes(0).Nodes(2)
        Dim Missing As Func(Of String) = Ui.NextMessage()
        Invoke(Main, "tvProjectTree_DoubleClick", Main.tvProjectTree, EventArgs.Empty)
        Assert.Equal("File does not exist!", Missing())
        ' Remove drops the selected missing file from the project, bringing FileCount from 3 to 2.
        Main.cmProj_Remove.PerformClick()
        Assert.Equal(2, Main.CurrentProject.FileCount)
        Main.Dispose()
    End Sub
End Class
