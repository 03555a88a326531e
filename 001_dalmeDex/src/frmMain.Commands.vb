' Routes toolbar and several menu commands of the main MDI window through ExecuteAppAction, which
' finds the active editor window and dispatches to editing, file, project, build, option and help
' handlers. Building runs an external compiler and, if it reports no errors, a second external
' tool, waiting for each to exit. Each tool's .err file fills the status pane, the error list and
' the per-line error markers in open editors. Open editor windows are matched to project files by
' comparing FileWindowHandle values, and opening, saving, closing and error highlighting all rely
' on that link. A successful project load closes the old project's editors, replaces
' CurrentProject, records the path in the recent list, redraws the tree and reopens editable
' files, in that order.
Option Strict On
Option Explicit On 
Imports ActiproSoftware.Shared.Win32
Imports System.io

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "IDE Windows"

#End Region

#Region "IDE Declarations"
#End Region

#Region "Dialogs"
#End Region

#Region "ToolBar"
#End Region

#Region "Tool Tips"

#End Region

#Region "Context Menus"

#End Region

#Region "Editor Global Commands"

    ''' <summary>
    ''' Dispatches one command. An editor is used only when the active MDI child's type is exactly
    ''' frmEdit. With no editor, or another child such as a terminal in front, each editor-bound
    ''' case does nothing, while project, build, option and help cases still run.
    ''' </summary>
    Friend Sub ExecuteAppAction(ByVal action As AppAction)
        Dim currentEdit As frmEdit
        Dim EditWindowExists As Boolean = False
        Dim RegisterForm As frmRegister


        If Not Me.ActiveMdiChild Is Nothing AndAlso Me.ActiveMdiChild.GetType Is GetType(frmEdit) Then
            currentEdit = CType(Me.ActiveMdiChild, frmEdit)
            EditWindowExists = True
        End If

        ' The log line gives the action's member name and whether an editor was found, for example
        ' "AppAction Copy  EW:True".
        If EnableLog Then
            rtbLog.AppendText("AppAction " & System.Enum.GetName(GetType(AppAction), action) & "  EW:" & EditWindowExists & vbCrLf)
        End If
        ' log and perform the action
        Select Case action
            Case AppAction.Register
                RegisterForm = New frmRegister(Me)
                RegisterForm.ShowDialog()

                

            Case AppAction.AddFile
                AddFileToProject()

            Case AppAction.NewFile
                NewFile()
            ' Lines are commented with "//" as the marker; UnComment removes the same marker, so
            ' the two strings must agree.
            Case AppAction.Comment
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.CommentLines("//")
                End If

            Case AppAction.UnComment
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.UncommentLines("//")
                End If

            Case AppAction.Indent
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.Indent()
                End If

            Case AppAction.Outdent
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.Outdent()
                End If

            Case AppAction.Delete
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.Delete()
                End If

            Case AppAction.SelectAll
                If EditWindowExists Then
                    currentEdit.seMain.Document.Selection.SelectAll()
                End If

            Case AppAction.Copy
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.CopyToClipboard()
                End If

            Case AppAction.Cut
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.CutToClipboard()
                End If

            Case AppAction.Paste
                If EditWindowExists Then
                    currentEdit.seMain.Document.CurrentView.PasteFromClipboard()
                End If

            Case AppAction.Redo
                If EditWindowExists Then
                    currentEdit.seMain.Document.UndoRedo.Redo()
                End If

            Case AppAction.Undo
                If EditWindowExists Then
                    currentEdit.seMain.Document.UndoRedo.Undo()
                End If

            Case AppAction.SaveFile
                ' Saving goes through the editor's own SaveFile, unlike SaveFileAs below, which
                ' writes the text to the chosen path with CRLF line endings.
                If EditWindowExists Then currentEdit.SaveFile()

            Case AppAction.SaveToRTF
                If EditWindowExists Then
                    ' The suggested name drops the last four characters of the file name, so
                    ' "main.txt" becomes "main". The name is expected to end in a four-character
                    ' extension like that.
                    SaveFileToRTFDialog.InitialDirectory = currentEdit.xFile.Path
                    SaveFileToRTFDialog.FileName = currentEdit.xFile.Name.Substring(0, currentEdit.xFile.Name.Length - 4)
                    If SaveFileToRTFDialog.ShowDialog = DialogResult.OK Then
                        currentEdit.seMain.SaveFileAsRtf(SaveFileToRTFDialog.FileName, ActiproSoftware.SyntaxEditor.LineEndStyle.Crlf)
                    End If
                End If
            Case AppAction.SaveToHTML
                If EditWindowExists Then
                    ' Same naming rule as the RTF export; the HTML file also gets CRLF line
                    ' endings.
                    SaveFileToHTMLDialog.InitialDirectory = currentEdit.xFile.Path
                    SaveFileToHTMLDialog.FileName = currentEdit.xFile.Name.Substring(0, currentEdit.xFile.Name.Length - 4)
                    If SaveFileToHTMLDialog.ShowDialog = DialogResult.OK Then
                        currentEdit.seMain.SaveFileAsHtml(SaveFileToHTMLDialog.FileName, ActiproSoftware.SyntaxEditor.LineEndStyle.Crlf)
                    End If
                End If
            Case AppAction.OpenFile
                OpenFile()

            Case AppAction.PrintPreview
                If EditWindowExists Then
                    ' Word wrap is switched on only for the preview so long lines wrap on the
                    ' page. It is then set to None, and the editor is left that way whatever its
                    ' setting was before.
                    currentEdit.seMain.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
                    currentEdit.seMain.PrintPreview()
                    currentEdit.seMain.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.None
                End If

            Case AppAction.Print
                If EditWindowExists Then
                    ' Same wrap handling as the preview: wrap by word while printing, then None.
                    currentEdit.seMain.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
                    currentEdit.seMain.Print(True)
                    currentEdit.seMain.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.None
                End If

            Case AppAction.PageSetup
                If EditWindowExists Then
                    Dim oPageSetupDialog As New PageSetupDialog
                    ' The dialog edits the editor's own PrintDocument, so page settings chosen
                    ' here carry over to later Print and PrintPreview calls on that editor.
                    oPageSetupDialog.Document = currentEdit.seMain.PrintSettings.PrintDocument
                    oPageSetupDialog.ShowDialog(Me)
                End If

            Case AppAction.SaveAll
                SaveAll()

            Case AppAction.SaveFileAs
                If EditWindowExists Then
                    ' The text is written straight to the chosen path with CRLF endings; the
                    ' editor's xFile record is not changed here.
                    If SaveFileAsDialog.ShowDialog = DialogResult.OK Then
                        currentEdit.seMain.SaveFile(SaveFileAsDialog.FileName, ActiproSoftware.SyntaxEditor.LineEndStyle.Crlf)
                    End If
                End If

            Case AppAction.OpenProject
                ' Browsing starts in a fixed projects folder under the user's Documents folder.
                OpenProjectDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\My nqBasic Projects"
                If OpenProjectDialog.ShowDialog = DialogResult.OK Then
                    ' Old editors are closed before CurrentProject is replaced, because
                    ' CloseAllInProject walks the old project's file list. Forward slashes in the
                    ' chosen path become backslashes before the path is opened and recorded.
                    CloseAllInProject()
                    CurrentProject = New Project
                    CurrentProject.OpenProject(OpenProjectDialog.FileName.Replace("/", "\"))
                    AddToRecentProjects(OpenProjectDialog.FileName.Replace("/", "\"))
                    ProjectNotBlank = True
                    DisplayProjectTree()
                    OpenAllInProject()
                End If

            Case AppAction.SaveProject
                CurrentProject.SaveProject()

            Case AppAction.Build
                Build()

            Case AppAction.BuildAndLoad
                ' The loader runs only when Build returns True: both tools reported no errors and
                ' no save prompt was cancelled.
                If Build() Then
                    CallQLoad()
                End If

            Case AppAction.EditGoTo
                If EditWindowExists Then
                    Dim oDlg As New frmGoToLine(Me, currentEdit.seMain)
                    oDlg.ShowDialog()
                End If
            Case AppAction.ProjectSettings
                ' The tree is redrawn after the modal dialog closes, so a changed project name or
                ' file list shows at once.
                Dim oDlg As New frmProjectSettings(Me)
                oDlg.ShowDialog()
                DisplayProjectTree()
            Case AppAction.FindReplace
                If EditWindowExists Then
                    ' Opened modeless and handed the shared SearchOptions object, so search
                    ' settings carry across find dialogs.
                    Dim frmFindReplace As New frmFindReplace(Me, currentEdit.seMain, SearchOptions)
                    frmFindReplace.Show()
                End If
            Case AppAction.OptionsStyleEditor
                ' Each options case opens the same dialog on a different tab and hands it the
                ' shared aLang. Afterwards that object is reassigned to every open editor, so the
                ' changes take effect in windows already open.
                Dim dlgOptions As New frmOptions(Me, aLang)
                dlgOptions.tcOptions.SelectedTab = dlgOptions.tpStyleEditor
                dlgOptions.ShowDialog()
                UpdateAllSyntaxEditorLang()

            Case AppAction.OptionsEditor
                Dim dlgOptions As New frmOptions(Me, aLang)
                dlgOptions.tcOptions.SelectedTab = dlgOptions.tpEditor
                dlgOptions.ShowDialog()
                UpdateAllSyntaxEditorLang()

            Case AppAction.OptionsTarget
                Dim dlgOptions As New frmOptions(Me, aLang)
                dlgOptions.tcOptions.SelectedTab = dlgOptions.tpTarget
                dlgOptions.ShowDialog()
                UpdateAllSyntaxEditorLang()
            Case AppAction.Terminal
                ' Modeless; each command creates a new terminal window, so several can be open at
                ' once.
                Dim frmTerminal As New frmTerminal(Me)
                frmTerminal.Show()

            Case AppAction.HelpContent
                ' Opens the docs folder under the application directory with the shell's default
                ' handler.
                Process.Start(AppDomain.CurrentDomain.BaseDirectory & "\docs")

        End Select
    End Sub

    Private Sub UpdateAllSyntaxEditorLang()
        Dim ED As frmEdit
        ' Only the editors among the MDI children take the language; a Terminal is skipped.
        For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
            ED.seMain.LanguageDomain.BeginUpdate()
            ED.seMain.LanguageDomain = aLang
            ED.seMain.LanguageDomain.EndUpdate()
        Next
    End Sub

    ''' <summary>
    ''' Saves only dirty files, and only through an open editor. SaveFile looks for the editor
    ''' window whose handle matches, so a dirty file with no open window is not written here.
    ''' </summary>
    Private Sub SaveAll()
        Dim xFile As File
        For Each xFile In CurrentProject.FilesList
            If xFile.IsDirty Then SaveFile(xFile)
        Next
    End Sub

#End Region

#Region "Status Window"
#End Region

    ''' <summary>
    ''' All log-pane output goes through EnableLog; with it off these calls do nothing.
    ''' </summary>
    Private Sub AppendLog(ByVal sText As String)
        If EnableLog Then rtbLog.AppendText(sText)
    End Sub

    ''' <summary>
    ''' The binary path comes from the project file: with Path "C:\p\" and FileName "demo.prj" it is
    ''' "C:\p\demo.S2". Path must end with a separator because it is joined directly. The port
    ''' number is a per-user stored setting, "1" when none is stored, passed as "-c1". The loader
    ''' runs in a normal focused window, and Shell returns without waiting.
    ''' </summary>
    Private Sub CallQLoad()
        Dim binFileName As String = CurrentProject.Path & CurrentProject.FileName.Substring(0, Len(CurrentProject.FileName) - 4) & ".S2"

        Shell((System.AppDomain.CurrentDomain.BaseDirectory & "\bin\quickload.exe -c" & GetSetting("nqbasic", "loader", "comport", "1") & " " & """" & binFileName & """").Replace("\"c, IO.Path.DirectorySeparatorChar), AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Runs the two-stage build on the saved project file and returns True only when both stages
    ''' report no errors. The compiler runs hidden and Shell waits for it to exit, so its .err file
    ''' is complete before it is read.
    ''' </summary>
    Private Function BuildNow() As Boolean
        BuildNow = False
        ' Clearing first keeps the status pane and error list to this build's output only.
        rtbBuildStatus.Text = ""
        lvError.Items.Clear()
        rtbBuildStatus.AppendText(vbCrLf & "Build of " & CurrentProject.Name & " Started" & vbCrLf)
        ' Refresh paints the start message before the blocking call below.
        rtbBuildStatus.Refresh()
        AppendLog("Calling:" & System.AppDomain.CurrentDomain.BaseDirectory & "\bin\nqbasic12.exe " & """" & CurrentProject.Path & CurrentProject.FileName & """" & vbCrLf)
        Shell((System.AppDomain.CurrentDomain.BaseDirectory & "\bin\nqbasic12.exe " & """" & CurrentProject.Path & CurrentProject.FileName & """").Replace("\"c, IO.Path.DirectorySeparatorChar), AppWinStyle.Hide, True)
        ' The error file is the project file name with its last four characters replaced by
        ' ".err". GetErrorCount is read before ParseErrorFile fills LineError and ErrorData.
        Dim oErrorParse As New ErrorParse(CurrentProject.Path & CurrentProject.FileName.Substring(0, Len(CurrentProject.FileName) - 4) & ".err")
        Dim numErrors As Integer = oErrorParse.GetErrorCount()
        oErrorParse.ParseErrorFile()
        If Not oErrorParse.LineError Is Nothing Then
            Dim str As String
            For Each str In oErrorParse.LineError
                rtbBuildStatus.AppendText(str & vbCrLf)
            Next
        End If

        If numErrors > 0 Then
            ' ErrorLineData is the form-wide array read by ErrorListPop and HighlightErrors, so it
            ' must be set before ErrorListPop runs.
            ReDim ErrorLineData(numErrors - 1)
            ErrorLineData = oErrorParse.ErrorData
            ErrorListPop()
            rtbBuildStatus.AppendText("Build Failed")
            tcStatus.SelectedTab = tpError
            ' On failure the .err file stays on disk, and the error tab is brought forward.
            MsgBox("There was a build error!", MsgBoxStyle.Critical, Application.ProductName)
        Else
            ' Only an error-free first stage reaches the second tool. It takes the ".sim" file
            ' named after the project and writes the same ".err" path, which ErrorParseSim reads
            ' here.
            AppendLog("Calling:" & System.AppDomain.CurrentDomain.BaseDirectory & "\bin\68hc12.exe " & """" & CurrentProject.Path & CurrentProject.FileName.Substring(0, Len(CurrentProject.FileName) - 4) & ".sim" & """" & vbCrLf)
            Shell((System.AppDomain.CurrentDomain.BaseDirectory & "\bin\68hc12.exe " & """" & CurrentProject.Path & CurrentProject.FileName.Substring(0, Len(CurrentProject.FileName) - 4) & ".sim" & """").Replace("\"c, IO.Path.DirectorySeparatorChar), AppWinStyle.Hide, True)
            Dim oErrorParseSim As New ErrorParseSim(CurrentProject.Path & CurrentProject.FileName.Substring(0, Len(CurrentProject.FileName) - 4) & ".err")
            If Not oErrorParseSim.LineError Is Nothing Then
                Dim str As String
                For Each str In oErrorParseSim.LineError
                    rtbBuildStatus.AppendText(str & vbCrLf)
                Next
            End If
            If oErrorParseSim.ErrorCount = 0 Then
                rtbBuildStatus.AppendText("Build Successful")
                BuildNow = True
            Else
                rtbBuildStatus.AppendText("Build Failed")
            End If
            ' The .err file is removed only on this path, after its lines have been shown.
            DelErrFile()
            tcStatus.SelectedTab = tpBuild
        End If

    End Function

    Private Sub DelErrFile()
        Dim errFile As New FileInfo(CurrentProject.Path & CurrentProject.FileName.Substring(0, Len(CurrentProject.FileName) - 4) & ".err")
        If errFile.Exists Then errFile.Delete()
    End Sub

    ''' <summary>
    ''' Wraps a build in save prompts. Returns False without building when no project is loaded or
    ''' the user picks Cancel. When the project itself is dirty, only the project is offered for
    ''' saving. Otherwise, if any file is dirty (DirtyFileID above -1), all dirty files can be saved
    ''' first. Old error markers are cleared only in this second branch.
    ''' </summary>
    Private Function Build() As Boolean
        Build = False
        If ProjectNotBlank Then
            If Not CurrentProject.isDirty Then
                ClearHighLight()
                Dim AnsBuild As Integer
                If CurrentProject.DirtyFileID > -1 Then
                    AnsBuild = CInt(MsgBox("Save all files in project before building?", MsgBoxStyle.YesNoCancel, Application.ProductName))
                    If AnsBuild = CInt(MsgBoxResult.Yes) Then
                        SaveAll()
                        Build = BuildNow()
                    ElseIf AnsBuild = CInt(MsgBoxResult.No) Then
                        Build = BuildNow()
                    End If
                Else
                    Build = BuildNow()
                End If
            Else  ' current project is dirty but need to be saved before building.
                Dim AnsBuild As Integer
                AnsBuild = CInt(MsgBox("Save project before building?", MsgBoxStyle.YesNoCancel, Application.ProductName))
                If AnsBuild = CInt(MsgBoxResult.Yes) Then
                    CurrentProject.SaveProject()
                    Build = BuildNow()
                ElseIf AnsBuild = CInt(MsgBoxResult.No) Then
                    Build = BuildNow()
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills the error list as file, line and message columns. lvError_Click reads columns 0 and 1
    ''' back, so that order must stay.
    ''' </summary>
    Private Sub ErrorListPop()

        Dim oErrorLine As ErrorParse.ErrorLine
        For Each oErrorLine In ErrorLineData
            Dim lvItem As New ListViewItem(oErrorLine.Filename)
            lvItem.SubItems.Add(oErrorLine.Line.ToString)
            lvItem.SubItems.Add(oErrorLine.ErrorMessage)
            lvError.Items.Add(lvItem)
        Next

        HighlightErrors()

    End Sub

#Region "Project Tree"

    ''' <summary>
    ''' Rebuilds the tree from scratch: one root named after the project, or "Untitled" when Name is
    ''' Nothing or empty, with one child per project file.
    ''' </summary>
    Friend Sub DisplayProjectTree()
        Dim xFile As File

        tvProjectTree.Nodes.Clear()   ' Clear any existing nodes/children from tree

        Dim treeNodeRoot As System.Windows.Forms.TreeNode
        If CurrentProject.Name <> Nothing Then
            treeNodeRoot = New TreeNode(CurrentProject.Name)
        Else
            treeNodeRoot = New TreeNode("Untitled")
        End If

        For Each xFile In CurrentProject.FilesList
            Dim nodeChild As New TreeNode(xFile.Name)
            ' Color shows how a file can be opened: red by default, blue if Viewable, black if
            ' Editable. Editable is tested last, so a file that is both shows black.
            nodeChild.ForeColor = Color.Red


            If xFile.Viewable Then nodeChild.ForeColor = Color.Blue
            If xFile.Editable Then nodeChild.ForeColor = Color.Black
            treeNodeRoot.Nodes.Add(nodeChild)

        Next
        tvProjectTree.Nodes.Add(treeNodeRoot) ' add node along with children to the tree

        tvProjectTree.ExpandAll() ' Expand all nodes to make them visible
        tvProjectTree.Refresh() ' Refresh the display of the tree control

    End Sub
#End Region

    ''' <summary>
    ''' Prompts only when the project is dirty. Yes saves, then closes; No closes without saving;
    ''' any other answer sets e.Cancel and keeps the window open.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If CurrentProject.isDirty Then
            Dim AnsSaveProj As Integer
            AnsSaveProj = CInt(MsgBox("Current project has changed. Do you wish to save changes?", MsgBoxStyle.YesNoCancel, Application.ProductName))
            If AnsSaveProj = CInt(MsgBoxResult.Yes) Then
                CurrentProject.SaveProject()
                e.Cancel = False
            ElseIf AnsSaveProj = CInt(MsgBoxResult.No) Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub HighlightErrors()
        Dim ED As frmEdit
        Dim ErrorLine As New ErrorParse.ErrorLine
        For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
            For Each ErrorLine In ErrorLineData
                If ED.xFile.FileWindowHandle.Equals(CurrentProject.FilesList.Filenamed(ErrorLine.Filename).FileWindowHandle) Then
                    Try
                        If ED.seMain.Document.Lines.Count >= ErrorLine.Line Then ED.seMain.Document.Indicators.Add(New ActiproSoftware.SyntaxEditor.CompilerErrorIndicator, ED.seMain.Document.Lines(ErrorLine.Line - 1).StartOffset, ED.seMain.Document.Lines(ErrorLine.Line - 1).EndOffset - ED.seMain.Document.Lines(ErrorLine.Line - 1).StartOffset)
                    Catch er As System.ArgumentOutOfRangeException
                        AppendLog(er.Message & vbCrLf)
                    End Try
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Removes every indicator from every open editor, not only the compiler-error ones.
    ''' </summary>
    Private Sub ClearHighLight()
        Dim ED As frmEdit
        For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
            ED.seMain.Document.Indicators.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Jumps to the clicked error. The line number comes from column 1 and the file name from
    ''' column 0, and the file is opened if it has no window. The code then marks that line,
    ''' activates the editor and moves the selection start to the line's beginning. Lines outside 1
    ''' to Lines.Count are ignored.
    ''' </summary>
    Private Sub lvError_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvError.Click
        Dim idx As Integer
        Dim ED As frmEdit

        If lvError.SelectedItems.Count > 0 Then
            idx = Integer.Parse(lvError.SelectedItems(0).SubItems(1).Text)

            If Not CurrentProject.FilesList.Filenamed(lvError.SelectedItems(0).SubItems(0).Text).Open Then OpenFile(CurrentProject.FilesList.Filenamed(lvError.SelectedItems(0).SubItems(0).Text))

            For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
                If ED.xFile.FileWindowHandle.Equals(CurrentProject.FilesList.Filenamed(lvError.SelectedItems(0).SubItems(0).Text).FileWindowHandle) Then
                    If ED.seMain.Document.Lines.Count >= idx And idx > 0 Then
                        ED.seMain.Document.Indicators.Add(New ActiproSoftware.SyntaxEditor.CompilerErrorIndicator, ED.seMain.Document.Lines(idx - 1).StartOffset, ED.seMain.Document.Lines(idx - 1).EndOffset - ED.seMain.Document.Lines(idx - 1).StartOffset)
                        ED.Activate()
                        If ED.seMain.Document.Lines(idx - 1).StartOffset >= 0 Then
                            ED.seMain.Document.CurrentView.Selection.StartOffset = ED.seMain.Document.Lines(idx - 1).StartOffset
                        End If
                    End If

                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Keeps the title bar in step with the project name whenever the project raises NameChanged.
    ''' </summary>
    Private Sub CurrentProject_NameChanged(ByVal sender As Object) Handles CurrentProject.NameChanged
        Me.Text = "nqBasic - " + CurrentProject.Name
    End Sub

#Region "File Open/Close"
    ''' <summary>
    ''' Opens a window for each editable file that is not open yet; files that are not editable stay
    ''' closed.
    ''' </summary>
    Private Sub OpenAllInProject()
        Dim xFile As File
        For Each xFile In CurrentProject.FilesList
            If xFile.Editable Then
                If Not xFile.Open Then OpenFile(xFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes each open editor whose window handle matches a file of the current project. It must
    ''' run before CurrentProject is replaced, since it walks that project's file list.
    ''' </summary>
    Private Sub CloseAllInProject()
        Dim xFile As File
        Dim ED As frmEdit

        For Each xFile In CurrentProject.FilesList
            If xFile.Open = True Then
                For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
                    If ED.xFile.FileWindowHandle.Equals(xFile.FileWindowHandle) Then
                        ED.Close()
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens or brings forward the window for a project file. Editable files load from their own
    ''' Path plus Name. Other files must exist and be Viewable; they load from the include folder
    ''' under the application directory and are made read-only. When a window is already open, the
    ''' editor with the matching handle is activated instead of opening a second one.
    ''' </summary>
    Private Sub OpenFile(ByVal oFile As File)
        Dim ED As frmEdit
        Dim TheEdit As frmEdit
        If oFile.Editable Then
            If Not oFile.Open Then
                TheEdit = New frmEdit(Me, oFile, aLang)
                TheEdit.OpenFile(oFile.Path & oFile.Name)
                TheEdit.Text = oFile.Name
                ' xFile is set to the project list's entry with this ID, not to the object passed
                ' in.
                TheEdit.xFile = CurrentProject.FilesList(oFile.ID)
                TheEdit.Show()
            Else
                For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
                    If ED.xFile.FileWindowHandle.Equals(oFile.FileWindowHandle) Then
                        ED.Activate()
                    End If
                Next
            End If
        Else
            If oFile.Exist Then
                If oFile.Viewable Then
                    If Not oFile.Open Then
                        TheEdit = New frmEdit(Me, oFile, aLang)
                        TheEdit.OpenFile(AppDomain.CurrentDomain.BaseDirectory & "include\" & oFile.Name)
                        TheEdit.Text = oFile.Name
                        TheEdit.xFile = CurrentProject.FilesList(oFile.ID)
                        TheEdit.Show()
                        ' Read-only applies only on this path; editable files opened above stay
                        ' writable.
                        TheEdit.seMain.ReadOnly = True
                        TheEdit.Show()
                    Else
                        For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
                            If ED.xFile.FileWindowHandle.Equals(oFile.FileWindowHandle) Then
                                ED.Activate()
                            End If
                        Next
                    End If

                Else
                    MsgBox("File is a project include and cannot be viewed!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)

                End If
            Else
                MsgBox("File does not exist!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Application.ProductName)
            End If


        End If
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Saves through each open editor whose window handle matches the file; if none matches,
    ''' nothing is written.
    ''' </summary>
    Private Sub SaveFile(ByVal fileToSave As File)
        Dim ED As frmEdit
        For Each ED In Me.MdiChildren.OfType(Of frmEdit)()
            If ED.xFile.FileWindowHandle.Equals(fileToSave.FileWindowHandle) Then
                ED.SaveFile()
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Moves the caret to the end on every change so the newest build output stays in view.
    ''' </summary>
    Private Sub rtbBuildStatus_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbBuildStatus.TextChanged
        rtbBuildStatus.SelectionStart = rtbBuildStatus.TextLength
        rtbBuildStatus.Focus()
        ' Set the focus to the text now assigned to the RichTextBox.
    End Sub

    ''' <summary>
    ''' The button's Tag must hold an AppAction member name, for example "Copy" parses to
    ''' AppAction.Copy. Enum.Parse throws when the tag names no member.
    ''' </summary>
    Private Sub tbMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMain.ButtonClick
        Dim action As AppAction = CType([Enum].Parse(GetType(AppAction), e.Button.Tag.ToString), AppAction)
        ExecuteAppAction(action)
    End Sub

#Region "Recent Projects"
    ''' <summary>
    ''' Recent-project menu items 1 to 4 map to sProj indices 0 to 3.
    ''' </summary>
    Private Sub mnuRecentProject1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRecentProject1.Click
        OpenProject(sProj(0))
    End Sub

    ''' <summary>
    ''' Loads a project by path in the same order as the open-project command: close old editors,
    ''' replace CurrentProject, open, record in the recent list, redraw the tree, then open editable
    ''' files.
    ''' </summary>
    Private Sub OpenProject(ByVal projectFileName As String)
        CloseAllInProject()
        CurrentProject = New Project
        ' A failed open shows a message and leaves no project loaded; the path is not added to
        ' the recent list.
        Try
            CurrentProject.OpenProject(projectFileName)
        Catch ex As Exception
            MsgBox("Error opening project", MsgBoxStyle.Critical, "nqBASIC")
            ProjectNotBlank = False
            tvProjectTree.Nodes.Clear()
            Exit Sub
        End Try
        AddToRecentProjects(projectFileName)
        ProjectNotBlank = True
        DisplayProjectTree()
        OpenAllInProject()
    End Sub

    Private Sub mnuRecentProject2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRecentProject2.Click
        OpenProject(sProj(1))
    End Sub

    Private Sub mnuRecentProject3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRecentProject3.Click
        OpenProject(sProj(2))
    End Sub

    Private Sub mnuRecentProject4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRecentProject4.Click
        OpenProject(sProj(3))
    End Sub


    Private Sub mnuSaveToHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToHTML.Click
        ExecuteAppAction(AppAction.SaveToHTML)

    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        ExecuteAppAction(AppAction.Register)
    End Sub

    Private Sub mnuTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTarget.Click
        ExecuteAppAction(AppAction.OptionsTarget)
    End Sub

    Private Sub mnuuBug12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuuBug12.Click
        ' Starts an executable from the bin folder under the application directory, with
        ' backslashes turned into the platform's separator.
        Process.Start((AppDomain.CurrentDomain.BaseDirectory & "\bin\ubug12.exe").Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim oAbout As New frmAbout
        oAbout.ShowDialog()
    End Sub

    Private Sub mnuForum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuForum.Click
        ' Opens the forum page with the system's default handler for web links.
        Process.Start("http://www.product-site.example/forum.html")
    End Sub

    Private Sub mnuBuildLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuildLoad.Click
        ExecuteAppAction(AppAction.BuildAndLoad)
    End Sub
#End Region

    Private Sub mnuContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContent.Click
        ExecuteAppAction(AppAction.HelpContent)
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click

    End Sub

    ''' <summary>
    ''' Command identifiers for ExecuteAppAction. Toolbar buttons name a member in their Tag and are
    ''' matched by name, so renaming a member means changing the Tag of every button that uses it.
    ''' </summary>
    Public Enum AppAction As Integer
        Copy = 0
        Cut = 1
        Paste = 2
        SelectAll = 3
        Build = 4
        FileSave = 5
        Undo = 6
        Redo = 7
        Delete = 8
        SaveFile = 9
        SaveFileAs = 10
        SaveAll = 11
        SaveProject = 12
        SaveProjectAs = 13
        OpenFile = 14
        OpenProject = 15
        EditGoTo = 16
        ProjectSettings = 17
        Comment = 18
        UnComment = 19
        PrintPreview = 20
        Print = 21
        PageSetup = 22
        FindReplace = 23
        OptionsStyleEditor = 24
        OptionsEditor = 25
        OptionsTarget = 26
        Indent = 27
        Outdent = 28
        Terminal = 29
        NewFile = 30
        AddFile = 31
        SaveToRTF = 32
        SaveToHTML = 33
        Register = 34
        BuildAndLoad = 35
        HelpContent = 36
    End Enum
End Class
