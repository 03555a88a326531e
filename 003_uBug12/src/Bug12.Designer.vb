Partial Public Class Bug12
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtInterface As System.Windows.Forms.TextBox
    Friend WithEvents Status As System.Windows.Forms.StatusBar
    Friend WithEvents MonStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ErrorText As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Coport As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Public WithEvents txtDisplay As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCmdLst As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Bug12))
        Me.txtDisplay = New System.Windows.Forms.RichTextBox()
        Me.txtInterface = New System.Windows.Forms.TextBox()
        Me.Status = New System.Windows.Forms.StatusBar()
        Me.MonStatus = New System.Windows.Forms.StatusBarPanel()
        Me.ErrorText = New System.Windows.Forms.StatusBarPanel()
        Me.Coport = New System.Windows.Forms.StatusBarPanel()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.mnuCmdLst = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        CType(Me.MonStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Coport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDisplay
        '
        Me.txtDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDisplay.CausesValidation = False
        Me.txtDisplay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisplay.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisplay.Location = New System.Drawing.Point(0, 0)
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.ReadOnly = True
        Me.txtDisplay.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtDisplay.Size = New System.Drawing.Size(600, 352)
        Me.txtDisplay.TabIndex = 1
        Me.txtDisplay.TabStop = False
        Me.txtDisplay.Text = ""
        '
        'txtInterface
        '
        Me.txtInterface.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtInterface.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterface.Location = New System.Drawing.Point(0, 351)
        Me.txtInterface.Name = "txtInterface"
        Me.txtInterface.Size = New System.Drawing.Size(600, 18)
        Me.txtInterface.TabIndex = 0
        Me.txtInterface.Text = ""
        '
        'Status
        '
        Me.Status.Location = New System.Drawing.Point(0, 369)
        Me.Status.Name = "Status"
        Me.Status.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.MonStatus, Me.ErrorText, Me.Coport})
        Me.Status.ShowPanels = True
        Me.Status.Size = New System.Drawing.Size(600, 16)
        Me.Status.TabIndex = 3
        '
        'MonStatus
        '
        Me.MonStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.MonStatus.Text = "MonStatus"
        Me.MonStatus.Width = 68
        '
        'ErrorText
        '
        Me.ErrorText.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.ErrorText.Text = "ErrorText"
        Me.ErrorText.Width = 61
        '
        'Coport
        '
        Me.Coport.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.Coport.Text = "ComPort"
        Me.Coport.Width = 59
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem8, Me.MenuItem9})
        Me.MenuItem1.Text = "File"
        '
        'MenuItem4
        '
        Me.MenuItem4.Enabled = True
        Me.MenuItem4.Index = 0
        Me.MenuItem4.Text = "Save Transcipt"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem10, Me.MenuItem11})
        Me.MenuItem6.Text = "Load SRecord"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 0
        Me.MenuItem10.Text = "S19/banked"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 1
        Me.MenuItem11.Text = "S2/Linear"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "-"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "Exit"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCmdLst, Me.MenuItem13, Me.MenuItem7, Me.MenuItem12})
        Me.MenuItem3.Text = "Help"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "Website"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.Text = "About"
        '
        'mnuCmdLst
        '
        Me.mnuCmdLst.Index = 0
        Me.mnuCmdLst.Text = "Command List"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "-"
        '
        'Bug12
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 385)
        Me.Controls.Add(Me.txtInterface)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.txtDisplay)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Bug12"
        Me.Text = "uBug12"
        CType(Me.MonStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Coport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
