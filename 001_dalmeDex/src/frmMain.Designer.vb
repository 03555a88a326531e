Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuSaveFile = New System.Windows.Forms.MenuItem
        Me.mnuSaveFileAs = New System.Windows.Forms.MenuItem
        Me.mnuOpenFile = New System.Windows.Forms.MenuItem
        Me.mnuSaveToRtf = New System.Windows.Forms.MenuItem
        Me.mnuSaveToHTML = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.mnuFileSaveAll = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuFilePrint = New System.Windows.Forms.MenuItem
        Me.mnuFilePrintPreview = New System.Windows.Forms.MenuItem
        Me.mnuFilePageSetup = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuProject = New System.Windows.Forms.MenuItem
        Me.mnuNewProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenProject = New System.Windows.Forms.MenuItem
        Me.mnuSaveProject = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuRecentProjects = New System.Windows.Forms.MenuItem
        Me.mnuRecentProject1 = New System.Windows.Forms.MenuItem
        Me.mnuRecentProject2 = New System.Windows.Forms.MenuItem
        Me.mnuRecentProject3 = New System.Windows.Forms.MenuItem
        Me.mnuRecentProject4 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuProjectSettings = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEditUndo = New System.Windows.Forms.MenuItem
        Me.mnuEditRedo = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuEditCut = New System.Windows.Forms.MenuItem
        Me.mnuEditCopy = New System.Windows.Forms.MenuItem
        Me.mnuEditPaste = New System.Windows.Forms.MenuItem
        Me.mnuEditDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuEditSelectAll = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnuEditFindReplace = New System.Windows.Forms.MenuItem
        Me.mnuGoTo = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuEditComment = New System.Windows.Forms.MenuItem
        Me.mnuEditUncomment = New System.Windows.Forms.MenuItem
        Me.mnuBuild = New System.Windows.Forms.MenuItem
        Me.mnuBuildProject = New System.Windows.Forms.MenuItem
        Me.mnuBuildLoad = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.mnuTerminal = New System.Windows.Forms.MenuItem
        Me.mnuuBug12 = New System.Windows.Forms.MenuItem
        Me.mnOptions = New System.Windows.Forms.MenuItem
        Me.mnuOptionsStyleEditor = New System.Windows.Forms.MenuItem
        Me.mnuOptionsEditor = New System.Windows.Forms.MenuItem
        Me.mnuTarget = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuCascade = New System.Windows.Forms.MenuItem
        Me.mnuTileVertical = New System.Windows.Forms.MenuItem
        Me.mnuTileHorizontal = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuContent = New System.Windows.Forms.MenuItem
        Me.mnuIndex = New System.Windows.Forms.MenuItem
        Me.mnuSearch = New System.Windows.Forms.MenuItem
        Me.mnuForum = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.sbMain = New System.Windows.Forms.StatusBar
        Me.pLine = New System.Windows.Forms.StatusBarPanel
        Me.pCol = New System.Windows.Forms.StatusBarPanel
        Me.pChar = New System.Windows.Forms.StatusBarPanel
        Me.pDesc = New System.Windows.Forms.StatusBarPanel
        Me.pIns = New System.Windows.Forms.StatusBarPanel
        Me.tcStatus = New System.Windows.Forms.TabControl
        Me.tpBuild = New System.Windows.Forms.TabPage
        Me.rtbBuildStatus = New System.Windows.Forms.RichTextBox
        Me.tpLog = New System.Windows.Forms.TabPage
        Me.rtbLog = New System.Windows.Forms.RichTextBox
        Me.tpError = New System.Windows.Forms.TabPage
        Me.lvError = New System.Windows.Forms.ListView
        Me.Filename = New System.Windows.Forms.ColumnHeader
        Me.Line = New System.Windows.Forms.ColumnHeader
        Me.ErrorDesc = New System.Windows.Forms.ColumnHeader
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.tvProjectTree = New System.Windows.Forms.TreeView
        Me.cmProject = New System.Windows.Forms.ContextMenu
        Me.cmProj_Build = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.cmProj_Remove = New System.Windows.Forms.MenuItem
        Me.cmProj_AddFile = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.cmProj_Prop = New System.Windows.Forms.MenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.tbMain = New System.Windows.Forms.ToolBar
        Me.tbbNew = New System.Windows.Forms.ToolBarButton
        Me.tbbOpen = New System.Windows.Forms.ToolBarButton
        Me.tbbSave = New System.Windows.Forms.ToolBarButton
        Me.tbbSep1 = New System.Windows.Forms.ToolBarButton
        Me.tbbPrint = New System.Windows.Forms.ToolBarButton
        Me.tbbPrintPreview = New System.Windows.Forms.ToolBarButton
        Me.tbbSep2 = New System.Windows.Forms.ToolBarButton
        Me.tbbCut = New System.Windows.Forms.ToolBarButton
        Me.tbbCopy = New System.Windows.Forms.ToolBarButton
        Me.tbbPaste = New System.Windows.Forms.ToolBarButton
        Me.tbbDelete = New System.Windows.Forms.ToolBarButton
        Me.tbbSep3 = New System.Windows.Forms.ToolBarButton
        Me.tbbUndo = New System.Windows.Forms.ToolBarButton
        Me.undoNames = New System.Windows.Forms.ContextMenu
        Me.undoName1MenuItem = New System.Windows.Forms.MenuItem
        Me.undoName2MenuItem = New System.Windows.Forms.MenuItem
        Me.undoName3MenuItem = New System.Windows.Forms.MenuItem
        Me.undoName4MenuItem = New System.Windows.Forms.MenuItem
        Me.undoName5MenuItem = New System.Windows.Forms.MenuItem
        Me.tbbRedo = New System.Windows.Forms.ToolBarButton
        Me.redoNames = New System.Windows.Forms.ContextMenu
        Me.redoName1MenuItem = New System.Windows.Forms.MenuItem
        Me.redoName2MenuItem = New System.Windows.Forms.MenuItem
        Me.redoName3MenuItem = New System.Windows.Forms.MenuItem
        Me.redoName4MenuItem = New System.Windows.Forms.MenuItem
        Me.redoName5MenuItem = New System.Windows.Forms.MenuItem
        Me.tbbSep4 = New System.Windows.Forms.ToolBarButton
        Me.tbbOutdent = New System.Windows.Forms.ToolBarButton
        Me.tbbIndent = New System.Windows.Forms.ToolBarButton
        Me.tbbSep5 = New System.Windows.Forms.ToolBarButton
        Me.tbbComment = New System.Windows.Forms.ToolBarButton
        Me.tbbUnComment = New System.Windows.Forms.ToolBarButton
        Me.tbbSep6 = New System.Windows.Forms.ToolBarButton
        Me.tbbBuild = New System.Windows.Forms.ToolBarButton
        Me.imageList = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenProjectDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileAsDialog = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.NewProjectDialog = New System.Windows.Forms.SaveFileDialog
        Me.NewFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.SaveFileToRTFDialog = New System.Windows.Forms.SaveFileDialog
        Me.SaveFileToHTMLDialog = New System.Windows.Forms.SaveFileDialog
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        CType(Me.pLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pChar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pIns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcStatus.SuspendLayout()
        Me.tpBuild.SuspendLayout()
        Me.tpLog.SuspendLayout()
        Me.tpError.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuProject, Me.mnuEdit, Me.mnuBuild, Me.mnuTools, Me.mnOptions, Me.MenuItem2, Me.MenuItem3})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuSaveFile, Me.mnuSaveFileAs, Me.mnuOpenFile, Me.mnuSaveToRtf, Me.mnuSaveToHTML, Me.MenuItem35, Me.mnuFileSaveAll, Me.MenuItem12, Me.mnuFilePrint, Me.mnuFilePrintPreview, Me.mnuFilePageSetup, Me.MenuItem7, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New File"
        '
        'mnuSaveFile
        '
        Me.mnuSaveFile.Index = 1
        Me.mnuSaveFile.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSaveFile.Text = "Save File"
        '
        'mnuSaveFileAs
        '
        Me.mnuSaveFileAs.Index = 2
        Me.mnuSaveFileAs.Text = "Save File As"
        '
        'mnuOpenFile
        '
        Me.mnuOpenFile.Index = 3
        Me.mnuOpenFile.Text = "Open File"
        '
        'mnuSaveToRtf
        '
        Me.mnuSaveToRtf.Index = 4
        Me.mnuSaveToRtf.Text = "Save to RTF"
        Me.mnuSaveToRtf.Visible = False
        '
        'mnuSaveToHTML
        '
        Me.mnuSaveToHTML.Index = 5
        Me.mnuSaveToHTML.Text = "Save to HTML"
        Me.mnuSaveToHTML.Visible = False
        '
        'MenuItem35
        '
        Me.MenuItem35.Index = 6
        Me.MenuItem35.Text = "-"
        '
        'mnuFileSaveAll
        '
        Me.mnuFileSaveAll.Index = 7
        Me.mnuFileSaveAll.Text = "Save All"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 8
        Me.MenuItem12.Text = "-"
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Index = 9
        Me.mnuFilePrint.Text = "Print"
        '
        'mnuFilePrintPreview
        '
        Me.mnuFilePrintPreview.Index = 10
        Me.mnuFilePrintPreview.Text = "Print Preview"
        '
        'mnuFilePageSetup
        '
        Me.mnuFilePageSetup.Index = 11
        Me.mnuFilePageSetup.Text = "Page Setup"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 12
        Me.MenuItem7.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 13
        Me.mnuExit.Text = "Exit"
        '
        'mnuProject
        '
        Me.mnuProject.Index = 1
        Me.mnuProject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewProject, Me.mnuOpenProject, Me.mnuSaveProject, Me.MenuItem4, Me.mnuRecentProjects, Me.MenuItem10, Me.mnuProjectSettings})
        Me.mnuProject.Text = "Project"
        '
        'mnuNewProject
        '
        Me.mnuNewProject.Index = 0
        Me.mnuNewProject.Text = "New Project"
        '
        'mnuOpenProject
        '
        Me.mnuOpenProject.Index = 1
        Me.mnuOpenProject.Text = "Open Project"
        '
        'mnuSaveProject
        '
        Me.mnuSaveProject.Index = 2
        Me.mnuSaveProject.Text = "Save Project"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'mnuRecentProjects
        '
        Me.mnuRecentProjects.Index = 4
        Me.mnuRecentProjects.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRecentProject1, Me.mnuRecentProject2, Me.mnuRecentProject3, Me.mnuRecentProject4})
        Me.mnuRecentProjects.Text = "Recent Projects"
        '
        'mnuRecentProject1
        '
        Me.mnuRecentProject1.Index = 0
        Me.mnuRecentProject1.Text = "rp1"
        Me.mnuRecentProject1.Visible = False
        '
        'mnuRecentProject2
        '
        Me.mnuRecentProject2.Index = 1
        Me.mnuRecentProject2.Text = "rp2"
        Me.mnuRecentProject2.Visible = False
        '
        'mnuRecentProject3
        '
        Me.mnuRecentProject3.Index = 2
        Me.mnuRecentProject3.Text = "rp3"
        Me.mnuRecentProject3.Visible = False
        '
        'mnuRecentProject4
        '
        Me.mnuRecentProject4.Index = 3
        Me.mnuRecentProject4.Text = "rp4"
        Me.mnuRecentProject4.Visible = False
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'mnuProjectSettings
        '
        Me.mnuProjectSettings.Index = 6
        Me.mnuProjectSettings.Text = "Project Settings"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 2
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditUndo, Me.mnuEditRedo, Me.MenuItem8, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.mnuEditDelete, Me.MenuItem13, Me.mnuEditSelectAll, Me.MenuItem17, Me.mnuEditFindReplace, Me.mnuGoTo, Me.MenuItem14, Me.mnuEditComment, Me.mnuEditUncomment})
        Me.mnuEdit.Text = "Edit"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Index = 0
        Me.mnuEditUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.mnuEditUndo.Text = "Undo"
        '
        'mnuEditRedo
        '
        Me.mnuEditRedo.Index = 1
        Me.mnuEditRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.mnuEditRedo.Text = "Redo"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Index = 3
        Me.mnuEditCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuEditCut.Text = "Cut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Index = 4
        Me.mnuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuEditCopy.Text = "Copy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Index = 5
        Me.mnuEditPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuEditPaste.Text = "Paste"
        '
        'mnuEditDelete
        '
        Me.mnuEditDelete.Index = 6
        Me.mnuEditDelete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mnuEditDelete.Text = "Delete"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 7
        Me.MenuItem13.Text = "-"
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Index = 8
        Me.mnuEditSelectAll.Text = "Select All"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 9
        Me.MenuItem17.Text = "-"
        '
        'mnuEditFindReplace
        '
        Me.mnuEditFindReplace.Index = 10
        Me.mnuEditFindReplace.Text = "Find and Replace"
        '
        'mnuGoTo
        '
        Me.mnuGoTo.Index = 11
        Me.mnuGoTo.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.mnuGoTo.Text = "Go To"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 12
        Me.MenuItem14.Text = "-"
        '
        'mnuEditComment
        '
        Me.mnuEditComment.Index = 13
        Me.mnuEditComment.Text = "Comment"
        '
        'mnuEditUncomment
        '
        Me.mnuEditUncomment.Index = 14
        Me.mnuEditUncomment.Text = "Uncomment"
        '
        'mnuBuild
        '
        Me.mnuBuild.Index = 3
        Me.mnuBuild.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBuildProject, Me.mnuBuildLoad})
        Me.mnuBuild.Text = "Build"
        '
        'mnuBuildProject
        '
        Me.mnuBuildProject.Index = 0
        Me.mnuBuildProject.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuBuildProject.Text = "Build Project"
        '
        'mnuBuildLoad
        '
        Me.mnuBuildLoad.Index = 1
        Me.mnuBuildLoad.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.mnuBuildLoad.Text = "Build and Load"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 4
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.mnuTerminal, Me.mnuuBug12})
        Me.mnuTools.Text = "Tools"
        '
        'MenuItem26
        '
        Me.MenuItem26.Enabled = False
        Me.MenuItem26.Index = 0
        Me.MenuItem26.Text = "Loader"
        Me.MenuItem26.Visible = False
        '
        'mnuTerminal
        '
        Me.mnuTerminal.Index = 1
        Me.mnuTerminal.Text = "Terminal"
        '
        'mnuuBug12
        '
        Me.mnuuBug12.Index = 2
        Me.mnuuBug12.Text = "uBug12"
        '
        'mnOptions
        '
        Me.mnOptions.Index = 5
        Me.mnOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptionsStyleEditor, Me.mnuOptionsEditor, Me.mnuTarget})
        Me.mnOptions.Text = "Options"
        '
        'mnuOptionsStyleEditor
        '
        Me.mnuOptionsStyleEditor.Index = 0
        Me.mnuOptionsStyleEditor.Text = "Style Editor"
        '
        'mnuOptionsEditor
        '
        Me.mnuOptionsEditor.Index = 1
        Me.mnuOptionsEditor.Text = "Editor"
        '
        'mnuTarget
        '
        Me.mnuTarget.Index = 2
        Me.mnuTarget.Text = "Target"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.MdiList = True
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCascade, Me.mnuTileVertical, Me.mnuTileHorizontal})
        Me.MenuItem2.Text = "Window"
        '
        'mnuCascade
        '
        Me.mnuCascade.Index = 0
        Me.mnuCascade.Text = "Cascade"
        '
        'mnuTileVertical
        '
        Me.mnuTileVertical.Index = 1
        Me.mnuTileVertical.Text = "Tile Vertical"
        '
        'mnuTileHorizontal
        '
        Me.mnuTileHorizontal.Index = 2
        Me.mnuTileHorizontal.Text = "Tile Horizontal"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 7
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContent, Me.mnuIndex, Me.mnuSearch, Me.mnuForum, Me.MenuItem16, Me.mnuRegister, Me.MenuItem19, Me.MenuItem6, Me.mnuAbout})
        Me.MenuItem3.Text = "Help"
        '
        'mnuContent
        '
        Me.mnuContent.Index = 0
        Me.mnuContent.Text = "Content"
        '
        'mnuIndex
        '
        Me.mnuIndex.Index = 1
        Me.mnuIndex.Text = "Index"
        Me.mnuIndex.Visible = False
        '
        'mnuSearch
        '
        Me.mnuSearch.Index = 2
        Me.mnuSearch.Text = "Search"
        Me.mnuSearch.Visible = False
        '
        'mnuForum
        '
        Me.mnuForum.Index = 3
        Me.mnuForum.Text = "Forum"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 4
        Me.MenuItem16.Text = "-"
        '
        'mnuRegister
        '
        Me.mnuRegister.Index = 5
        Me.mnuRegister.Text = "Register"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 6
        Me.MenuItem19.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 8
        Me.mnuAbout.Text = "About"
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 529)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.pLine, Me.pCol, Me.pChar, Me.pDesc, Me.pIns})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(792, 24)
        Me.sbMain.TabIndex = 1
        Me.sbMain.Text = "sbMain"
        '
        'pLine
        '
        Me.pLine.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.pLine.Text = "Line: 0"
        Me.pLine.Width = 48
        '
        'pCol
        '
        Me.pCol.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.pCol.Text = "Col: 0"
        Me.pCol.Width = 44
        '
        'pChar
        '
        Me.pChar.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.pChar.Text = "Char: 0"
        Me.pChar.Width = 51
        '
        'pDesc
        '
        Me.pDesc.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.pDesc.Width = 583
        '
        'pIns
        '
        Me.pIns.Width = 50
        '
        'tcStatus
        '
        Me.tcStatus.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tcStatus.Controls.Add(Me.tpBuild)
        Me.tcStatus.Controls.Add(Me.tpLog)
        Me.tcStatus.Controls.Add(Me.tpError)
        Me.tcStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tcStatus.Location = New System.Drawing.Point(0, 393)
        Me.tcStatus.Multiline = True
        Me.tcStatus.Name = "tcStatus"
        Me.tcStatus.SelectedIndex = 0
        Me.tcStatus.Size = New System.Drawing.Size(792, 136)
        Me.tcStatus.TabIndex = 5
        '
        'tpBuild
        '
        Me.tpBuild.Controls.Add(Me.rtbBuildStatus)
        Me.tpBuild.Location = New System.Drawing.Point(4, 4)
        Me.tpBuild.Name = "tpBuild"
        Me.tpBuild.Size = New System.Drawing.Size(784, 110)
        Me.tpBuild.TabIndex = 0
        Me.tpBuild.Text = "Build"
        '
        'rtbBuildStatus
        '
        Me.rtbBuildStatus.AutoWordSelection = True
        Me.rtbBuildStatus.DetectUrls = False
        Me.rtbBuildStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbBuildStatus.Location = New System.Drawing.Point(0, 0)
        Me.rtbBuildStatus.Name = "rtbBuildStatus"
        Me.rtbBuildStatus.ReadOnly = True
        Me.rtbBuildStatus.Size = New System.Drawing.Size(784, 110)
        Me.rtbBuildStatus.TabIndex = 0
        Me.rtbBuildStatus.Text = ""
        '
        'tpLog
        '
        Me.tpLog.Controls.Add(Me.rtbLog)
        Me.tpLog.Location = New System.Drawing.Point(4, 4)
        Me.tpLog.Name = "tpLog"
        Me.tpLog.Size = New System.Drawing.Size(784, 110)
        Me.tpLog.TabIndex = 1
        Me.tpLog.Text = "Log"
        '
        'rtbLog
        '
        Me.rtbLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbLog.Location = New System.Drawing.Point(0, 0)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.ReadOnly = True
        Me.rtbLog.Size = New System.Drawing.Size(784, 110)
        Me.rtbLog.TabIndex = 0
        Me.rtbLog.Text = ""
        Me.rtbLog.WordWrap = False
        '
        'tpError
        '
        Me.tpError.Controls.Add(Me.lvError)
        Me.tpError.Location = New System.Drawing.Point(4, 4)
        Me.tpError.Name = "tpError"
        Me.tpError.Size = New System.Drawing.Size(784, 110)
        Me.tpError.TabIndex = 2
        Me.tpError.Text = "Error"
        '
        'lvError
        '
        Me.lvError.AllowColumnReorder = True
        Me.lvError.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Filename, Me.Line, Me.ErrorDesc})
        Me.lvError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvError.FullRowSelect = True
        Me.lvError.GridLines = True
        Me.lvError.HideSelection = False
        Me.lvError.Location = New System.Drawing.Point(0, 0)
        Me.lvError.MultiSelect = False
        Me.lvError.Name = "lvError"
        Me.lvError.Size = New System.Drawing.Size(784, 110)
        Me.lvError.TabIndex = 0
        Me.lvError.View = System.Windows.Forms.View.Details
        '
        'Filename
        '
        Me.Filename.Text = "Filename"
        Me.Filename.Width = 67
        '
        'Line
        '
        Me.Line.Text = "Line"
        Me.Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Line.Width = 42
        '
        'ErrorDesc
        '
        Me.ErrorDesc.Text = "Error Description"
        Me.ErrorDesc.Width = 720
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 388)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(792, 5)
        Me.Splitter2.TabIndex = 8
        Me.Splitter2.TabStop = False
        '
        'tvProjectTree
        '
        Me.tvProjectTree.ContextMenu = Me.cmProject
        Me.tvProjectTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvProjectTree.HideSelection = False
        Me.tvProjectTree.ImageIndex = -1
        Me.tvProjectTree.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tvProjectTree.LabelEdit = True
        Me.tvProjectTree.Location = New System.Drawing.Point(0, 28)
        Me.tvProjectTree.Name = "tvProjectTree"
        Me.tvProjectTree.SelectedImageIndex = -1
        Me.tvProjectTree.Size = New System.Drawing.Size(136, 360)
        Me.tvProjectTree.TabIndex = 9
        Me.tvProjectTree.TabStop = False
        '
        'cmProject
        '
        Me.cmProject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmProj_Build, Me.MenuItem1, Me.cmProj_Remove, Me.cmProj_AddFile, Me.MenuItem5, Me.cmProj_Prop})
        '
        'cmProj_Build
        '
        Me.cmProj_Build.Index = 0
        Me.cmProj_Build.Text = "Build Project"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'cmProj_Remove
        '
        Me.cmProj_Remove.Index = 2
        Me.cmProj_Remove.Text = "Remove Selected"
        '
        'cmProj_AddFile
        '
        Me.cmProj_AddFile.Index = 3
        Me.cmProj_AddFile.Text = "Add File"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'cmProj_Prop
        '
        Me.cmProj_Prop.Index = 5
        Me.cmProj_Prop.Text = "Properties"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(136, 28)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 360)
        Me.Splitter1.TabIndex = 10
        Me.Splitter1.TabStop = False
        '
        'tbMain
        '
        Me.tbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbNew, Me.tbbOpen, Me.tbbSave, Me.tbbSep1, Me.tbbPrint, Me.tbbPrintPreview, Me.tbbSep2, Me.tbbCut, Me.tbbCopy, Me.tbbPaste, Me.tbbDelete, Me.tbbSep3, Me.tbbUndo, Me.tbbRedo, Me.tbbSep4, Me.tbbOutdent, Me.tbbIndent, Me.tbbSep5, Me.tbbComment, Me.tbbUnComment, Me.tbbSep6, Me.tbbBuild})
        Me.tbMain.ButtonSize = New System.Drawing.Size(23, 22)
        Me.tbMain.DropDownArrows = True
        Me.tbMain.ImageList = Me.imageList
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.ShowToolTips = True
        Me.tbMain.Size = New System.Drawing.Size(792, 28)
        Me.tbMain.TabIndex = 11
        '
        'tbbNew
        '
        Me.tbbNew.ImageIndex = 0
        Me.tbbNew.Tag = "NewFile"
        Me.tbbNew.ToolTipText = "New File"
        '
        'tbbOpen
        '
        Me.tbbOpen.ImageIndex = 1
        Me.tbbOpen.Tag = "OpenFile"
        Me.tbbOpen.ToolTipText = "Open File"
        '
        'tbbSave
        '
        Me.tbbSave.ImageIndex = 2
        Me.tbbSave.Tag = "SaveFile"
        Me.tbbSave.ToolTipText = "Save File"
        '
        'tbbSep1
        '
        Me.tbbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbPrint
        '
        Me.tbbPrint.ImageIndex = 3
        Me.tbbPrint.Tag = "Print"
        Me.tbbPrint.ToolTipText = "Print"
        '
        'tbbPrintPreview
        '
        Me.tbbPrintPreview.ImageIndex = 4
        Me.tbbPrintPreview.Tag = "PrintPreview"
        Me.tbbPrintPreview.ToolTipText = "Print Preview"
        '
        'tbbSep2
        '
        Me.tbbSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbCut
        '
        Me.tbbCut.ImageIndex = 5
        Me.tbbCut.Tag = "Cut"
        Me.tbbCut.ToolTipText = "Cut"
        '
        'tbbCopy
        '
        Me.tbbCopy.ImageIndex = 6
        Me.tbbCopy.Tag = "Copy"
        Me.tbbCopy.ToolTipText = "Copy"
        '
        'tbbPaste
        '
        Me.tbbPaste.ImageIndex = 7
        Me.tbbPaste.Tag = "Paste"
        Me.tbbPaste.ToolTipText = "Paste"
        '
        'tbbDelete
        '
        Me.tbbDelete.ImageIndex = 8
        Me.tbbDelete.Tag = "Delete"
        Me.tbbDelete.ToolTipText = "Delete"
        '
        'tbbSep3
        '
        Me.tbbSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbUndo
        '
        Me.tbbUndo.DropDownMenu = Me.undoNames
        Me.tbbUndo.ImageIndex = 9
        Me.tbbUndo.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbUndo.Tag = "Undo"
        Me.tbbUndo.ToolTipText = "Undo"
        '
        'undoNames
        '
        Me.undoNames.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.undoName1MenuItem, Me.undoName2MenuItem, Me.undoName3MenuItem, Me.undoName4MenuItem, Me.undoName5MenuItem})
        '
        'undoName1MenuItem
        '
        Me.undoName1MenuItem.Index = 0
        Me.undoName1MenuItem.Text = "Undo1"
        '
        'undoName2MenuItem
        '
        Me.undoName2MenuItem.Index = 1
        Me.undoName2MenuItem.Text = "Undo2"
        '
        'undoName3MenuItem
        '
        Me.undoName3MenuItem.Index = 2
        Me.undoName3MenuItem.Text = "Undo3"
        '
        'undoName4MenuItem
        '
        Me.undoName4MenuItem.Index = 3
        Me.undoName4MenuItem.Text = "Undo4"
        '
        'undoName5MenuItem
        '
        Me.undoName5MenuItem.Index = 4
        Me.undoName5MenuItem.Text = "Undo5"
        '
        'tbbRedo
        '
        Me.tbbRedo.DropDownMenu = Me.redoNames
        Me.tbbRedo.ImageIndex = 10
        Me.tbbRedo.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbRedo.Tag = "Redo"
        Me.tbbRedo.ToolTipText = "Redo"
        '
        'redoNames
        '
        Me.redoNames.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.redoName1MenuItem, Me.redoName2MenuItem, Me.redoName3MenuItem, Me.redoName4MenuItem, Me.redoName5MenuItem})
        '
        'redoName1MenuItem
        '
        Me.redoName1MenuItem.Index = 0
        Me.redoName1MenuItem.Text = "Redo1"
        '
        'redoName2MenuItem
        '
        Me.redoName2MenuItem.Index = 1
        Me.redoName2MenuItem.Text = "Redo2"
        '
        'redoName3MenuItem
        '
        Me.redoName3MenuItem.Index = 2
        Me.redoName3MenuItem.Text = "Redo3"
        '
        'redoName4MenuItem
        '
        Me.redoName4MenuItem.Index = 3
        Me.redoName4MenuItem.Text = "Redo4"
        '
        'redoName5MenuItem
        '
        Me.redoName5MenuItem.Index = 4
        Me.redoName5MenuItem.Text = "Redo5"
        '
        'tbbSep4
        '
        Me.tbbSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbOutdent
        '
        Me.tbbOutdent.ImageIndex = 11
        Me.tbbOutdent.Tag = "Outdent"
        Me.tbbOutdent.ToolTipText = "Outdent"
        '
        'tbbIndent
        '
        Me.tbbIndent.ImageIndex = 12
        Me.tbbIndent.Tag = "Indent"
        Me.tbbIndent.ToolTipText = "Indent"
        '
        'tbbSep5
        '
        Me.tbbSep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbComment
        '
        Me.tbbComment.ImageIndex = 13
        Me.tbbComment.Tag = "Comment"
        Me.tbbComment.ToolTipText = "Comment"
        '
        'tbbUnComment
        '
        Me.tbbUnComment.ImageIndex = 14
        Me.tbbUnComment.Tag = "UnComment"
        Me.tbbUnComment.ToolTipText = "Uncomment"
        '
        'tbbSep6
        '
        Me.tbbSep6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBuild
        '
        Me.tbbBuild.ImageIndex = 19
        Me.tbbBuild.Tag = "Build"
        Me.tbbBuild.ToolTipText = "Build"
        '
        'imageList
        '
        Me.imageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imageList.ImageStream = CType(resources.GetObject("imageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'OpenProjectDialog
        '
        Me.OpenProjectDialog.DefaultExt = "nqp"
        Me.OpenProjectDialog.Filter = "nqBASIC Project|*.nqp"
        Me.OpenProjectDialog.Title = "Open Project"
        '
        'SaveFileAsDialog
        '
        Me.SaveFileAsDialog.DefaultExt = "nqb"
        Me.SaveFileAsDialog.Filter = "nqBASIC Source File|*.nqb"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "nqb"
        Me.OpenFileDialog.Filter = "nqBASIC Source File|*.nqb"
        '
        'NewProjectDialog
        '
        Me.NewProjectDialog.DefaultExt = "nqp"
        Me.NewProjectDialog.Filter = "nqBASIC Project |*.nqp"
        Me.NewProjectDialog.Title = "New Project"
        '
        'NewFileDialog
        '
        Me.NewFileDialog.DefaultExt = "nqb"
        Me.NewFileDialog.Filter = "nqBASIC Source File |*.nqb"
        Me.NewFileDialog.Title = "New File"
        '
        'SaveFileToRTFDialog
        '
        Me.SaveFileToRTFDialog.DefaultExt = "rtf"
        Me.SaveFileToRTFDialog.Filter = "Rich Text File (*.rtf)|*.rtf"
        Me.SaveFileToRTFDialog.Title = "Save to RTF"
        '
        'SaveFileToHTMLDialog
        '
        Me.SaveFileToHTMLDialog.DefaultExt = "html"
        Me.SaveFileToHTMLDialog.Filter = "HTML File (*.html)|*.html"
        Me.SaveFileToHTMLDialog.Title = "Save to HTML"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 7
        Me.MenuItem6.Text = "Versions"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 553)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.tvProjectTree)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.tcStatus)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.tbMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "nqBASIC IDE"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.pLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pChar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pIns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcStatus.ResumeLayout(False)
        Me.tpBuild.ResumeLayout(False)
        Me.tpLog.ResumeLayout(False)
        Me.tpError.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
