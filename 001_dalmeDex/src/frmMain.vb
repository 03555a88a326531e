' Declares the controls and starting state of the application's main window: its menus, toolbar
' buttons, status bar panels, file dialogs and tabbed output panes, plus the current project,
' find/replace options and a ConstLister built from an embedded resource stream. The constructor
' keeps the string array passed to it and then calls InitializeComponent. Dispose releases the
' component container before handing off to the base form. Fields with initializers exist before
' either constructor step runs, because Visual Basic runs them right after MyBase.New.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml
Imports ActiproSoftware.Shared
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.Shared.UI

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers in this class can bind with Handles clauses, and Friend so
    ''' other code in the same assembly can reach each control. None of these fields gets a value
    ''' here, so each is Nothing until it is assigned, and code that runs before that assignment
    ''' must not use them.
    ''' </summary>
    Friend WithEvents mnuOptionsStyleEditor As System.Windows.Forms.MenuItem
    Friend WithEvents pDesc As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTerminal As System.Windows.Forms.MenuItem
    Friend WithEvents cmProj_Build As System.Windows.Forms.MenuItem
    Friend WithEvents cmProj_AddFile As System.Windows.Forms.MenuItem
    Friend WithEvents NewFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NewProjectDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuNewProject As System.Windows.Forms.MenuItem
    Friend WithEvents tpBuild As System.Windows.Forms.TabPage
    Friend WithEvents mnuEditFindReplace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuild As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents pIns As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pCol As System.Windows.Forms.StatusBarPanel
    Friend WithEvents imageList As System.Windows.Forms.ImageList
    Friend WithEvents tbbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuFileSaveAll As System.Windows.Forms.MenuItem
    Friend WithEvents tbbOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuEditUncomment As System.Windows.Forms.MenuItem
    Friend WithEvents tbbPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuEditComment As System.Windows.Forms.MenuItem
    Friend WithEvents tbbPrintPreview As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents tbbCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmProj_Prop As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents tbbPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents pChar As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tbbSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbMain As System.Windows.Forms.ToolBar
    Friend WithEvents tbbDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuSaveToRtf As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileToRTFDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuRecentProjects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRecentProject1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRecentProject2 As System.Windows.Forms.MenuItem
    Friend WithEvents pLine As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tbbSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuRecentProject3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents tbbUndo As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRedo As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents tbbSep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbIndent As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSep5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbbComment As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbUnComment As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuProjectSettings As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The undo and redo context menus each have five item fields, undoName1MenuItem through
    ''' undoName5MenuItem and redoName1MenuItem through redoName5MenuItem.
    ''' </summary>
    Friend WithEvents undoNames As System.Windows.Forms.ContextMenu
    Friend WithEvents undoName1MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents cmProj_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents undoName2MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents undoName3MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents undoName4MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents tcStatus As System.Windows.Forms.TabControl
    Friend WithEvents undoName5MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents redoNames As System.Windows.Forms.ContextMenu
    Friend WithEvents redoName1MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents lvError As System.Windows.Forms.ListView
    Friend WithEvents ErrorDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuRecentProject4 As System.Windows.Forms.MenuItem
    Friend WithEvents Line As System.Windows.Forms.ColumnHeader
    Friend WithEvents redoName2MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents redoName3MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Filename As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuOptionsEditor As System.Windows.Forms.MenuItem
    Friend WithEvents tpError As System.Windows.Forms.TabPage
    Friend WithEvents mnuSaveToHTML As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileToHTMLDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileAsDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuContent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIndex As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGoTo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTarget As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents redoName4MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuuBug12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuildProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuForum As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuildLoad As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents cmProject As System.Windows.Forms.ContextMenu
    Friend WithEvents tpLog As System.Windows.Forms.TabPage
    Friend WithEvents tbbBuild As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Unlike the control fields, this one is created by its initializer, so a Project instance
    ''' exists as soon as MyBase.New returns. Because it is WithEvents, assigning a different
    ''' Project later detaches Handles-bound handlers from the old instance and attaches them to the
    ''' new one.
    ''' </summary>
    Friend WithEvents CurrentProject As Project = New Project()
    Friend WithEvents tbbSep6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents rtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents rtbBuildStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenProjectDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents redoName5MenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenProject As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents mnuOpenFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTileVertical As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTileHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCascade As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveFileAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents tvProjectTree As System.Windows.Forms.TreeView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents tbbOutdent As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuEditDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditRedo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditUndo As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Starts False and, being Friend, can be read and changed from anywhere in the assembly.
    ''' </summary>
    Friend ProjectNotBlank As Boolean = False
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing rather than empty until assigned; reading
    ''' its Length or indexing it before then throws.
    ''' </summary>
    Private ErrorLineData() As ErrorParse.ErrorLine

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Created once with the form, so the same FindReplaceOptions object is kept for the form's
    ''' whole lifetime instead of being rebuilt.
    ''' </summary>
    Private SearchOptions As New FindReplaceOptions
    ''' <summary>
    ''' A class-level Dim is Private in Visual Basic, and with no initializer this field is Nothing
    ''' until assigned.
    ''' </summary>
    Dim aLang As SyntaxLanguageDomain

    ''' <summary>
    ''' Starts False and, as a class-level Dim, is Private, so only code in this class can change
    ''' it.
    ''' </summary>
    Dim EnableLog As Boolean = False

    ''' <summary>
    ''' Receives the very array object the constructor is given, not a copy, so later changes the
    ''' caller makes to that array's elements show up here too.
    ''' </summary>
    Dim Args() As String
    ''' <summary>
    ''' Visual Basic array declarations give the upper bound, so sProj(3) holds four strings at
    ''' indices 0 through 3, all Nothing at first.
    ''' </summary>
    Dim sProj(3) As String

    ''' <summary>
    ''' As a field initializer, this opens the resource stream and builds the ConstLister during
    ''' construction, before Args is set or any control exists. GetManifestResourceStream returns
    ''' Nothing when no embedded resource has exactly the name dalmeDex.events.xml, so the name must
    ''' match the embedded resource, including its dalmeDex prefix.
    ''' </summary>
    Friend aContLister As New ConstLister(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("dalmeDex.events.xml"))

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Args is stored before InitializeComponent, so it is already set for any code that runs
    ''' during or after control creation.
    ''' </summary>
    Public Sub New(ByVal sArgs() As String)

        ' MyBase.New must come first; Visual Basic then runs every field initializer in the class,
        ' including CurrentProject, SearchOptions and aContLister, before the next statement.
        MyBase.New()

        ' Args keeps a reference to the caller's array; passing Nothing leaves Args as Nothing.
        Args = sArgs

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, and components is released only
        ' then. MyBase.Dispose runs in either case, so the base form always does its own cleanup.
        If disposing Then
            ' components stays Nothing when nothing has been placed in the container, so the check
            ' avoids calling Dispose on Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
