Partial Class frmGoToLine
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
    Friend WithEvents lineNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents lineNumberLabel As System.Windows.Forms.Label
    Friend WithEvents okButton As System.Windows.Forms.Button
    Friend WithEvents closeButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lineNumberTextBox = New System.Windows.Forms.TextBox
        Me.lineNumberLabel = New System.Windows.Forms.Label
        Me.okButton = New System.Windows.Forms.Button
        Me.closeButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lineNumberTextBox
        '
        Me.lineNumberTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lineNumberTextBox.Location = New System.Drawing.Point(13, 29)
        Me.lineNumberTextBox.Name = "lineNumberTextBox"
        Me.lineNumberTextBox.Size = New System.Drawing.Size(203, 20)
        Me.lineNumberTextBox.TabIndex = 0
        Me.lineNumberTextBox.Text = "1"
        '
        'lineNumberLabel
        '
        Me.lineNumberLabel.AutoSize = True
        Me.lineNumberLabel.Location = New System.Drawing.Point(10, 11)
        Me.lineNumberLabel.Name = "lineNumberLabel"
        Me.lineNumberLabel.Size = New System.Drawing.Size(106, 16)
        Me.lineNumberLabel.TabIndex = 6
        Me.lineNumberLabel.Text = "Line number  (1 - 1):"
        '
        'okButton
        '
        Me.okButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.okButton.Location = New System.Drawing.Point(65, 63)
        Me.okButton.Name = "okButton"
        Me.okButton.TabIndex = 1
        Me.okButton.Text = "OK"
        '
        'closeButton
        '
        Me.closeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.closeButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.closeButton.Location = New System.Drawing.Point(148, 63)
        Me.closeButton.Name = "closeButton"
        Me.closeButton.TabIndex = 2
        Me.closeButton.Text = "Cancel"
        '
        'frmGoToLine
        '
        Me.AcceptButton = Me.okButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.closeButton
        Me.ClientSize = New System.Drawing.Size(232, 96)
        Me.Controls.Add(Me.lineNumberTextBox)
        Me.Controls.Add(Me.lineNumberLabel)
        Me.Controls.Add(Me.okButton)
        Me.Controls.Add(Me.closeButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoToLine"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Go To Line"
        Me.ResumeLayout(False)

    End Sub

End Class
