Partial Class frmNewProject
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

    Friend WithEvents cbTarget As System.Windows.Forms.ComboBox
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents lblProjectname As System.Windows.Forms.Label
    Friend WithEvents tbProjectName As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbTarget As System.Windows.Forms.GroupBox
    Friend WithEvents lblTargetDesc As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNewProject))
        Me.cbTarget = New System.Windows.Forms.ComboBox
        Me.lblTarget = New System.Windows.Forms.Label
        Me.lblProjectname = New System.Windows.Forms.Label
        Me.tbProjectName = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbTarget = New System.Windows.Forms.GroupBox
        Me.lblTargetDesc = New System.Windows.Forms.Label
        Me.gbTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbTarget
        '
        Me.cbTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTarget.Location = New System.Drawing.Point(80, 48)
        Me.cbTarget.Name = "cbTarget"
        Me.cbTarget.Size = New System.Drawing.Size(104, 21)
        Me.cbTarget.TabIndex = 2
        '
        'lblTarget
        '
        Me.lblTarget.Location = New System.Drawing.Point(32, 48)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(40, 24)
        Me.lblTarget.TabIndex = 1
        Me.lblTarget.Text = "Target"
        Me.lblTarget.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProjectname
        '
        Me.lblProjectname.Location = New System.Drawing.Point(16, 16)
        Me.lblProjectname.Name = "lblProjectname"
        Me.lblProjectname.Size = New System.Drawing.Size(80, 16)
        Me.lblProjectname.TabIndex = 2
        Me.lblProjectname.Text = "Project Name"
        Me.lblProjectname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbProjectName
        '
        Me.tbProjectName.Location = New System.Drawing.Point(96, 16)
        Me.tbProjectName.Name = "tbProjectName"
        Me.tbProjectName.Size = New System.Drawing.Size(120, 20)
        Me.tbProjectName.TabIndex = 1
        Me.tbProjectName.Text = "default"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(32, 200)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(72, 24)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(120, 200)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'gbTarget
        '
        Me.gbTarget.Controls.Add(Me.lblTargetDesc)
        Me.gbTarget.Location = New System.Drawing.Point(16, 80)
        Me.gbTarget.Name = "gbTarget"
        Me.gbTarget.Size = New System.Drawing.Size(200, 104)
        Me.gbTarget.TabIndex = 6
        Me.gbTarget.TabStop = False
        Me.gbTarget.Text = "Target Description"
        '
        'lblTargetDesc
        '
        Me.lblTargetDesc.Location = New System.Drawing.Point(8, 16)
        Me.lblTargetDesc.Name = "lblTargetDesc"
        Me.lblTargetDesc.Size = New System.Drawing.Size(184, 80)
        Me.lblTargetDesc.TabIndex = 0
        Me.lblTargetDesc.Text = "This is a long label test to see how it will look"
        '
        'frmNewProject
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(232, 237)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.cbTarget)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tbProjectName)
        Me.Controls.Add(Me.lblProjectname)
        Me.Controls.Add(Me.gbTarget)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNewProject"
        Me.Text = "NewProject"
        Me.gbTarget.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
