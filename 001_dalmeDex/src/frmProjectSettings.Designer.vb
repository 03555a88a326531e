Partial Class frmProjectSettings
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
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents tcProject As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tbProjectName As System.Windows.Forms.TextBox
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents cbTarget As System.Windows.Forms.ComboBox
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents tpFileOrder As System.Windows.Forms.TabPage
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDn As System.Windows.Forms.Button
    Friend WithEvents LBFiles As System.Windows.Forms.ListBox
    Friend WithEvents gbTarget As System.Windows.Forms.GroupBox
    Friend WithEvents lblTargetInfo As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRm As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOk = New System.Windows.Forms.Button
        Me.tcProject = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.gbTarget = New System.Windows.Forms.GroupBox
        Me.lblTargetInfo = New System.Windows.Forms.Label
        Me.tbProjectName = New System.Windows.Forms.TextBox
        Me.lblProjectName = New System.Windows.Forms.Label
        Me.cbTarget = New System.Windows.Forms.ComboBox
        Me.lblTarget = New System.Windows.Forms.Label
        Me.tpFileOrder = New System.Windows.Forms.TabPage
        Me.btnRm = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.LBFiles = New System.Windows.Forms.ListBox
        Me.btnDn = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.tcProject.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.gbTarget.SuspendLayout()
        Me.tpFileOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(96, 256)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 24)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "Ok"
        '
        'tcProject
        '
        Me.tcProject.Controls.Add(Me.tpGeneral)
        Me.tcProject.Controls.Add(Me.tpFileOrder)
        Me.tcProject.Location = New System.Drawing.Point(0, 0)
        Me.tcProject.Name = "tcProject"
        Me.tcProject.SelectedIndex = 0
        Me.tcProject.Size = New System.Drawing.Size(256, 248)
        Me.tcProject.TabIndex = 6
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.gbTarget)
        Me.tpGeneral.Controls.Add(Me.tbProjectName)
        Me.tpGeneral.Controls.Add(Me.lblProjectName)
        Me.tpGeneral.Controls.Add(Me.cbTarget)
        Me.tpGeneral.Controls.Add(Me.lblTarget)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(248, 222)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        '
        'gbTarget
        '
        Me.gbTarget.Controls.Add(Me.lblTargetInfo)
        Me.gbTarget.Location = New System.Drawing.Point(8, 64)
        Me.gbTarget.Name = "gbTarget"
        Me.gbTarget.Size = New System.Drawing.Size(232, 120)
        Me.gbTarget.TabIndex = 8
        Me.gbTarget.TabStop = False
        Me.gbTarget.Text = "Target"
        '
        'lblTargetInfo
        '
        Me.lblTargetInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTargetInfo.Location = New System.Drawing.Point(8, 16)
        Me.lblTargetInfo.Name = "lblTargetInfo"
        Me.lblTargetInfo.Size = New System.Drawing.Size(216, 96)
        Me.lblTargetInfo.TabIndex = 0
        Me.lblTargetInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbProjectName
        '
        Me.tbProjectName.Location = New System.Drawing.Point(96, 8)
        Me.tbProjectName.Name = "tbProjectName"
        Me.tbProjectName.Size = New System.Drawing.Size(128, 20)
        Me.tbProjectName.TabIndex = 7
        Me.tbProjectName.Text = ""
        '
        'lblProjectName
        '
        Me.lblProjectName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblProjectName.Location = New System.Drawing.Point(24, 8)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(80, 16)
        Me.lblProjectName.TabIndex = 6
        Me.lblProjectName.Text = "Project Name:"
        '
        'cbTarget
        '
        Me.cbTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTarget.Location = New System.Drawing.Point(80, 40)
        Me.cbTarget.Name = "cbTarget"
        Me.cbTarget.Size = New System.Drawing.Size(120, 21)
        Me.cbTarget.TabIndex = 5
        '
        'lblTarget
        '
        Me.lblTarget.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTarget.Location = New System.Drawing.Point(40, 40)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(40, 16)
        Me.lblTarget.TabIndex = 4
        Me.lblTarget.Text = "Target:"
        '
        'tpFileOrder
        '
        Me.tpFileOrder.Controls.Add(Me.btnRm)
        Me.tpFileOrder.Controls.Add(Me.btnAdd)
        Me.tpFileOrder.Controls.Add(Me.LBFiles)
        Me.tpFileOrder.Controls.Add(Me.btnDn)
        Me.tpFileOrder.Controls.Add(Me.btnUp)
        Me.tpFileOrder.Location = New System.Drawing.Point(4, 22)
        Me.tpFileOrder.Name = "tpFileOrder"
        Me.tpFileOrder.Size = New System.Drawing.Size(248, 222)
        Me.tpFileOrder.TabIndex = 1
        Me.tpFileOrder.Text = "File Order"
        '
        'btnRm
        '
        Me.btnRm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRm.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRm.Location = New System.Drawing.Point(200, 176)
        Me.btnRm.Name = "btnRm"
        Me.btnRm.Size = New System.Drawing.Size(32, 32)
        Me.btnRm.TabIndex = 5
        Me.btnRm.Text = "-"
        '
        'btnAdd
        '
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(200, 136)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(32, 32)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "+"
        '
        'LBFiles
        '
        Me.LBFiles.Location = New System.Drawing.Point(8, 8)
        Me.LBFiles.Name = "LBFiles"
        Me.LBFiles.ScrollAlwaysVisible = True
        Me.LBFiles.Size = New System.Drawing.Size(176, 199)
        Me.LBFiles.TabIndex = 3
        '
        'btnDn
        '
        Me.btnDn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDn.Location = New System.Drawing.Point(200, 48)
        Me.btnDn.Name = "btnDn"
        Me.btnDn.Size = New System.Drawing.Size(32, 32)
        Me.btnDn.TabIndex = 2
        Me.btnDn.Text = "Dn"
        '
        'btnUp
        '
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUp.Location = New System.Drawing.Point(200, 8)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(32, 32)
        Me.btnUp.TabIndex = 1
        Me.btnUp.Text = "Up"
        '
        'frmProjectSettings
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(258, 287)
        Me.Controls.Add(Me.tcProject)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmProjectSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Project Settings"
        Me.tcProject.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.gbTarget.ResumeLayout(False)
        Me.tpFileOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
