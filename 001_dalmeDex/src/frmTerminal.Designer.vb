<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerminal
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
    Friend WithEvents timRead As System.Windows.Forms.Timer
    Friend WithEvents cmnuTerminal As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_9600 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_4800 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_2400 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_1200 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_19200 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_38400 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_57600 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuBaud_115200 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuCom_1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuCom_2 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuCom_3 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuCom_4 As System.Windows.Forms.MenuItem
    Friend WithEvents cmuConnect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents rtbMainView As System.Windows.Forms.RichTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.timRead = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuTerminal = New System.Windows.Forms.ContextMenu
        Me.cmuConnect = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_1200 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_2400 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_4800 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_9600 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_19200 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_38400 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_57600 = New System.Windows.Forms.MenuItem
        Me.cmuBaud_115200 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.cmuCom_1 = New System.Windows.Forms.MenuItem
        Me.cmuCom_2 = New System.Windows.Forms.MenuItem
        Me.cmuCom_3 = New System.Windows.Forms.MenuItem
        Me.cmuCom_4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.rtbMainView = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'timRead
        '
        Me.timRead.Enabled = True
        Me.timRead.Interval = 250
        '
        'cmnuTerminal
        '
        Me.cmnuTerminal.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmuConnect, Me.MenuItem3, Me.MenuItem1, Me.MenuItem2, Me.MenuItem5, Me.mnuClear, Me.MenuItem4, Me.mnuCopy})
        '
        'cmuConnect
        '
        Me.cmuConnect.Index = 0
        Me.cmuConnect.Text = "Connect"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmuBaud_1200, Me.cmuBaud_2400, Me.cmuBaud_4800, Me.cmuBaud_9600, Me.cmuBaud_19200, Me.cmuBaud_38400, Me.cmuBaud_57600, Me.cmuBaud_115200})
        Me.MenuItem1.Text = "Baud Rate"
        '
        'cmuBaud_1200
        '
        Me.cmuBaud_1200.Index = 0
        Me.cmuBaud_1200.RadioCheck = True
        Me.cmuBaud_1200.Text = "1200"
        '
        'cmuBaud_2400
        '
        Me.cmuBaud_2400.Index = 1
        Me.cmuBaud_2400.RadioCheck = True
        Me.cmuBaud_2400.Text = "2400"
        '
        'cmuBaud_4800
        '
        Me.cmuBaud_4800.Index = 2
        Me.cmuBaud_4800.RadioCheck = True
        Me.cmuBaud_4800.Text = "4800"
        '
        'cmuBaud_9600
        '
        Me.cmuBaud_9600.Index = 3
        Me.cmuBaud_9600.RadioCheck = True
        Me.cmuBaud_9600.Text = "9600"
        '
        'cmuBaud_19200
        '
        Me.cmuBaud_19200.Index = 4
        Me.cmuBaud_19200.RadioCheck = True
        Me.cmuBaud_19200.Text = "19200"
        '
        'cmuBaud_38400
        '
        Me.cmuBaud_38400.Index = 5
        Me.cmuBaud_38400.RadioCheck = True
        Me.cmuBaud_38400.Text = "38400"
        '
        'cmuBaud_57600
        '
        Me.cmuBaud_57600.Index = 6
        Me.cmuBaud_57600.RadioCheck = True
        Me.cmuBaud_57600.Text = "57600"
        '
        'cmuBaud_115200
        '
        Me.cmuBaud_115200.Index = 7
        Me.cmuBaud_115200.RadioCheck = True
        Me.cmuBaud_115200.Text = "115200"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmuCom_1, Me.cmuCom_2, Me.cmuCom_3, Me.cmuCom_4})
        Me.MenuItem2.Text = "Comm Port"
        '
        'cmuCom_1
        '
        Me.cmuCom_1.Index = 0
        Me.cmuCom_1.RadioCheck = True
        Me.cmuCom_1.Text = "1"
        '
        'cmuCom_2
        '
        Me.cmuCom_2.Index = 1
        Me.cmuCom_2.RadioCheck = True
        Me.cmuCom_2.Text = "2"
        '
        'cmuCom_3
        '
        Me.cmuCom_3.Index = 2
        Me.cmuCom_3.RadioCheck = True
        Me.cmuCom_3.Text = "3"
        '
        'cmuCom_4
        '
        Me.cmuCom_4.Index = 3
        Me.cmuCom_4.RadioCheck = True
        Me.cmuCom_4.Text = "4"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'mnuClear
        '
        Me.mnuClear.Index = 5
        Me.mnuClear.Text = "Clear"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 6
        Me.MenuItem4.Text = "-"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 7
        Me.mnuCopy.Text = "Copy"
        '
        'rtbMainView
        '
        Me.rtbMainView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbMainView.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbMainView.Location = New System.Drawing.Point(0, 0)
        Me.rtbMainView.Name = "rtbMainView"
        Me.rtbMainView.Size = New System.Drawing.Size(576, 373)
        Me.rtbMainView.TabIndex = 0
        Me.rtbMainView.Text = ""
        '
        'frmTerminal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 373)
        Me.Controls.Add(Me.rtbMainView)
        Me.Name = "frmTerminal"
        Me.Text = "Terminal"
        Me.ResumeLayout(False)

    End Sub

End Class
