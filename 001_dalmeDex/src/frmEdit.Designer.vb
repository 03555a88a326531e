Option Strict Off
Option Explicit On 
Partial Class frmEdit
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
	Friend WithEvents mnuRedo As System.Windows.Forms.MenuItem
	Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
	Friend WithEvents seMain As ActiproSoftware.SyntaxEditor.SyntaxEditor
	Friend WithEvents pumEdit As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEdit))
        Me.seMain = New ActiproSoftware.SyntaxEditor.SyntaxEditor
		Me.pumEdit = New System.Windows.Forms.ContextMenu
		Me.mnuUndo = New System.Windows.Forms.MenuItem
		Me.mnuRedo = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.mnuCut = New System.Windows.Forms.MenuItem
		Me.mnuCopy = New System.Windows.Forms.MenuItem
		Me.mnuPaste = New System.Windows.Forms.MenuItem
		Me.SuspendLayout()
		'
		'seMain
		'
		Me.seMain.AllowDrop = True
		Me.seMain.AutoScroll = True
		Me.seMain.BracketHighlightingVisible = True
		Me.seMain.ContextMenu = Me.pumEdit
		Me.seMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.seMain.Font = New System.Drawing.Font("Courier New", 10.0!)
		Me.seMain.IndicatorMarginVisible = False
		Me.seMain.LineNumberMarginVisible = True
		Me.seMain.Location = New System.Drawing.Point(0, 0)
		Me.seMain.Name = "seMain"
		Me.seMain.PrintSettings.DocumentTitle = "nqBasic"
		Me.seMain.Size = New System.Drawing.Size(448, 477)
		Me.seMain.TabIndex = 0
		'
		'pumEdit
		'
		Me.pumEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUndo, Me.mnuRedo, Me.MenuItem3, Me.mnuCut, Me.mnuCopy, Me.mnuPaste})
		'
		'mnuUndo
		'
		Me.mnuUndo.Index = 0
		Me.mnuUndo.Text = "Undo"
		'
		'mnuRedo
		'
		Me.mnuRedo.Index = 1
		Me.mnuRedo.Text = "Redo"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 2
		Me.MenuItem3.Text = "-"
		'
		'mnuCut
		'
		Me.mnuCut.Index = 3
		Me.mnuCut.Text = "Cut"
		'
		'mnuCopy
		'
		Me.mnuCopy.Index = 4
		Me.mnuCopy.Text = "Copy"
		'
		'mnuPaste
		'
		Me.mnuPaste.Index = 5
		Me.mnuPaste.Text = "Paste"
		'
		'frmEdit
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(448, 477)
		Me.Controls.Add(Me.seMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmEdit"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Edit"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
