Partial Class frmRegister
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

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblActCode As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents lblDash1 As System.Windows.Forms.Label
    Friend WithEvents lblDash2 As System.Windows.Forms.Label
    Friend WithEvents lblDash3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPcKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAct As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblActWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegister))
        Me.btnOk = New System.Windows.Forms.Button
        Me.txtAct = New System.Windows.Forms.TextBox
        Me.lblActCode = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.lblDash1 = New System.Windows.Forms.Label
        Me.lblDash2 = New System.Windows.Forms.Label
        Me.lblDash3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPcKey = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblActWeb = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(56, 272)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 24)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Ok"
        '
        'txtAct
        '
        Me.txtAct.Location = New System.Drawing.Point(120, 240)
        Me.txtAct.MaxLength = 8
        Me.txtAct.Name = "txtAct"
        Me.txtAct.Size = New System.Drawing.Size(136, 20)
        Me.txtAct.TabIndex = 1
        Me.txtAct.Text = ""
        '
        'lblActCode
        '
        Me.lblActCode.Location = New System.Drawing.Point(32, 240)
        Me.lblActCode.Name = "lblActCode"
        Me.lblActCode.Size = New System.Drawing.Size(96, 16)
        Me.lblActCode.TabIndex = 2
        Me.lblActCode.Text = "Activation Code:"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(8, 72)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(56, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = ""
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(80, 72)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(56, 20)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Text = ""
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(152, 72)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(56, 20)
        Me.TextBox3.TabIndex = 5
        Me.TextBox3.Text = ""
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(224, 72)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(56, 20)
        Me.TextBox4.TabIndex = 6
        Me.TextBox4.Text = ""
        '
        'lblDash1
        '
        Me.lblDash1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDash1.Location = New System.Drawing.Point(64, 72)
        Me.lblDash1.Name = "lblDash1"
        Me.lblDash1.Size = New System.Drawing.Size(16, 16)
        Me.lblDash1.TabIndex = 7
        Me.lblDash1.Text = "-"
        Me.lblDash1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDash2
        '
        Me.lblDash2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDash2.Location = New System.Drawing.Point(136, 72)
        Me.lblDash2.Name = "lblDash2"
        Me.lblDash2.Size = New System.Drawing.Size(16, 16)
        Me.lblDash2.TabIndex = 8
        Me.lblDash2.Text = "-"
        Me.lblDash2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDash3
        '
        Me.lblDash3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDash3.Location = New System.Drawing.Point(208, 72)
        Me.lblDash3.Name = "lblDash3"
        Me.lblDash3.Size = New System.Drawing.Size(16, 16)
        Me.lblDash3.TabIndex = 9
        Me.lblDash3.Text = "-"
        Me.lblDash3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Serial Number:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPcKey
        '
        Me.txtPcKey.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.txtPcKey.Location = New System.Drawing.Point(120, 208)
        Me.txtPcKey.MaxLength = 8
        Me.txtPcKey.Name = "txtPcKey"
        Me.txtPcKey.ReadOnly = True
        Me.txtPcKey.Size = New System.Drawing.Size(136, 20)
        Me.txtPcKey.TabIndex = 11
        Me.txtPcKey.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Unique PC Key:"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(152, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'lblActWeb
        '
        Me.lblActWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActWeb.Location = New System.Drawing.Point(88, 176)
        Me.lblActWeb.Name = "lblActWeb"
        Me.lblActWeb.Size = New System.Drawing.Size(120, 16)
        Me.lblActWeb.TabIndex = 14
        Me.lblActWeb.TabStop = True
        Me.lblActWeb.Text = "Activation Website"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(224, 48)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "You must register on the activation website and provide your Unique PC Key to ge" & _
        "t an activation code."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(224, 24)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Enter serial number below. Found on your registration card."
        '
        'frmRegister
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 303)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblActWeb)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtPcKey)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDash3)
        Me.Controls.Add(Me.lblDash2)
        Me.Controls.Add(Me.lblDash1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtAct)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblActCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register"
        Me.ResumeLayout(False)

    End Sub

End Class
