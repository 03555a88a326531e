Partial Class frmOptions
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tcOptions = New System.Windows.Forms.TabControl
        Me.tpEditor = New System.Windows.Forms.TabPage
        Me.clrRcPrj = New System.Windows.Forms.Button
        Me.gbTerminal = New System.Windows.Forms.GroupBox
        Me.cbCOM = New System.Windows.Forms.ComboBox
        Me.lblComPort = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbPin = New System.Windows.Forms.RadioButton
        Me.rbPort = New System.Windows.Forms.RadioButton
        Me.cbBracketHigh = New System.Windows.Forms.CheckBox
        Me.tpStyleEditor = New System.Windows.Forms.TabPage
        Me.underlineCheckBox = New System.Windows.Forms.CheckBox
        Me.lblDisplayItems = New System.Windows.Forms.Label
        Me.lblForeColor = New System.Windows.Forms.Label
        Me.lblBackColor = New System.Windows.Forms.Label
        Me.styleListBox = New System.Windows.Forms.ListBox
        Me.sampleLabel = New System.Windows.Forms.Label
        Me.italicCheckBox = New System.Windows.Forms.CheckBox
        Me.boldCheckBox = New System.Windows.Forms.CheckBox
        Me.backColorButton = New dalmeDex.ColorButton.ColorButton
        Me.foreColorButton = New dalmeDex.ColorButton.ColorButton
        Me.tpTarget = New System.Windows.Forms.TabPage
        Me.tcTarget = New System.Windows.Forms.TabControl
        Me.tpMain = New System.Windows.Forms.TabPage
        Me.tbDesc = New System.Windows.Forms.TextBox
        Me.cbTarget = New System.Windows.Forms.ComboBox
        Me.tbWarning = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tpConfig = New System.Windows.Forms.TabPage
        Me.gbAdvance = New System.Windows.Forms.GroupBox
        Me.tbPLL = New System.Windows.Forms.TextBox
        Me.lblPLL = New System.Windows.Forms.Label
        Me.cbSetRAMREG = New System.Windows.Forms.CheckBox
        Me.cbUseCop = New System.Windows.Forms.CheckBox
        Me.gbMemory = New System.Windows.Forms.GroupBox
        Me.tbLastPageSize = New System.Windows.Forms.TextBox
        Me.lblLastPage = New System.Windows.Forms.Label
        Me.tbFlashPage = New System.Windows.Forms.TextBox
        Me.lblFFP = New System.Windows.Forms.Label
        Me.tbStack = New System.Windows.Forms.TextBox
        Me.lblStack = New System.Windows.Forms.Label
        Me.tbData = New System.Windows.Forms.TextBox
        Me.lblData = New System.Windows.Forms.Label
        Me.tbCode = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.tpMisc = New System.Windows.Forms.TabPage
        Me.gbCompiler = New System.Windows.Forms.GroupBox
        Me.cbASM = New System.Windows.Forms.CheckBox
        Me.cbMap = New System.Windows.Forms.CheckBox
        Me.gbSrecord = New System.Windows.Forms.GroupBox
        Me.tbSize = New System.Windows.Forms.TextBox
        Me.lblSize = New System.Windows.Forms.Label
        Me.tbAlign = New System.Windows.Forms.TextBox
        Me.cbS2 = New System.Windows.Forms.CheckBox
        Me.cbS0Line = New System.Windows.Forms.CheckBox
        Me.cbFillUp = New System.Windows.Forms.CheckBox
        Me.lblAlign = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tcOptions.SuspendLayout()
        Me.tpEditor.SuspendLayout()
        Me.gbTerminal.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpStyleEditor.SuspendLayout()
        Me.tpTarget.SuspendLayout()
        Me.tcTarget.SuspendLayout()
        Me.tpMain.SuspendLayout()
        Me.tpConfig.SuspendLayout()
        Me.gbAdvance.SuspendLayout()
        Me.gbMemory.SuspendLayout()
        Me.tpMisc.SuspendLayout()
        Me.gbCompiler.SuspendLayout()
        Me.gbSrecord.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcOptions
        '
        Me.tcOptions.Controls.Add(Me.tpEditor)
        Me.tcOptions.Controls.Add(Me.tpStyleEditor)
        Me.tcOptions.Controls.Add(Me.tpTarget)
        Me.tcOptions.ItemSize = New System.Drawing.Size(42, 18)
        Me.tcOptions.Location = New System.Drawing.Point(0, 0)
        Me.tcOptions.Name = "tcOptions"
        Me.tcOptions.SelectedIndex = 0
        Me.tcOptions.Size = New System.Drawing.Size(312, 328)
        Me.tcOptions.TabIndex = 0
        '
        'tpEditor
        '
        Me.tpEditor.Controls.Add(Me.clrRcPrj)
        Me.tpEditor.Controls.Add(Me.gbTerminal)
        Me.tpEditor.Controls.Add(Me.CheckBox1)
        Me.tpEditor.Controls.Add(Me.GroupBox1)
        Me.tpEditor.Controls.Add(Me.cbBracketHigh)
        Me.tpEditor.Location = New System.Drawing.Point(4, 22)
        Me.tpEditor.Name = "tpEditor"
        Me.tpEditor.Size = New System.Drawing.Size(304, 302)
        Me.tpEditor.TabIndex = 0
        Me.tpEditor.Text = "Editor"
        '
        'clrRcPrj
        '
        Me.clrRcPrj.Location = New System.Drawing.Point(96, 152)
        Me.clrRcPrj.Name = "clrRcPrj"
        Me.clrRcPrj.Size = New System.Drawing.Size(144, 24)
        Me.clrRcPrj.TabIndex = 6
        Me.clrRcPrj.Text = "Clear Recent Projects"
        '
        'gbTerminal
        '
        Me.gbTerminal.Controls.Add(Me.cbCOM)
        Me.gbTerminal.Controls.Add(Me.lblComPort)
        Me.gbTerminal.Location = New System.Drawing.Point(16, 192)
        Me.gbTerminal.Name = "gbTerminal"
        Me.gbTerminal.Size = New System.Drawing.Size(272, 96)
        Me.gbTerminal.TabIndex = 5
        Me.gbTerminal.TabStop = False
        Me.gbTerminal.Text = "QuickLoad Settings"
        '
        'cbCOM
        '
        Me.cbCOM.Location = New System.Drawing.Point(112, 40)
        Me.cbCOM.Name = "cbCOM"
        Me.cbCOM.Size = New System.Drawing.Size(104, 21)
        Me.cbCOM.TabIndex = 7
        '
        'lblComPort
        '
        Me.lblComPort.Location = New System.Drawing.Point(48, 40)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(56, 24)
        Me.lblComPort.TabIndex = 6
        Me.lblComPort.Text = "Comport:"
        Me.lblComPort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox1.Location = New System.Drawing.Point(104, 120)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(136, 16)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Enable Autocomplete"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbPin)
        Me.GroupBox1.Controls.Add(Me.rbPort)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 72)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pin complete as"
        '
        'rbPin
        '
        Me.rbPin.Location = New System.Drawing.Point(16, 40)
        Me.rbPin.Name = "rbPin"
        Me.rbPin.Size = New System.Drawing.Size(80, 24)
        Me.rbPin.TabIndex = 1
        Me.rbPin.Text = "Pin"
        '
        'rbPort
        '
        Me.rbPort.Location = New System.Drawing.Point(16, 24)
        Me.rbPort.Name = "rbPort"
        Me.rbPort.Size = New System.Drawing.Size(88, 16)
        Me.rbPort.TabIndex = 0
        Me.rbPort.Text = "Port"
        '
        'cbBracketHigh
        '
        Me.cbBracketHigh.Checked = True
        Me.cbBracketHigh.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbBracketHigh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbBracketHigh.Location = New System.Drawing.Point(104, 96)
        Me.cbBracketHigh.Name = "cbBracketHigh"
        Me.cbBracketHigh.Size = New System.Drawing.Size(128, 16)
        Me.cbBracketHigh.TabIndex = 1
        Me.cbBracketHigh.Text = "Bracket Highlighting"
        '
        'tpStyleEditor
        '
        Me.tpStyleEditor.Controls.Add(Me.underlineCheckBox)
        Me.tpStyleEditor.Controls.Add(Me.lblDisplayItems)
        Me.tpStyleEditor.Controls.Add(Me.lblForeColor)
        Me.tpStyleEditor.Controls.Add(Me.lblBackColor)
        Me.tpStyleEditor.Controls.Add(Me.styleListBox)
        Me.tpStyleEditor.Controls.Add(Me.sampleLabel)
        Me.tpStyleEditor.Controls.Add(Me.italicCheckBox)
        Me.tpStyleEditor.Controls.Add(Me.boldCheckBox)
        Me.tpStyleEditor.Controls.Add(Me.backColorButton)
        Me.tpStyleEditor.Controls.Add(Me.foreColorButton)
        Me.tpStyleEditor.Location = New System.Drawing.Point(4, 22)
        Me.tpStyleEditor.Name = "tpStyleEditor"
        Me.tpStyleEditor.Size = New System.Drawing.Size(304, 302)
        Me.tpStyleEditor.TabIndex = 2
        Me.tpStyleEditor.Text = "Style Editor"
        '
        'underlineCheckBox
        '
        Me.underlineCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.underlineCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.underlineCheckBox.Location = New System.Drawing.Point(192, 176)
        Me.underlineCheckBox.Name = "underlineCheckBox"
        Me.underlineCheckBox.Size = New System.Drawing.Size(72, 24)
        Me.underlineCheckBox.TabIndex = 34
        Me.underlineCheckBox.Text = "Underline"
        '
        'lblDisplayItems
        '
        Me.lblDisplayItems.AutoSize = True
        Me.lblDisplayItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDisplayItems.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDisplayItems.Location = New System.Drawing.Point(8, 16)
        Me.lblDisplayItems.Name = "lblDisplayItems"
        Me.lblDisplayItems.Size = New System.Drawing.Size(75, 16)
        Me.lblDisplayItems.TabIndex = 40
        Me.lblDisplayItems.Text = "Display items:"
        '
        'lblForeColor
        '
        Me.lblForeColor.AutoSize = True
        Me.lblForeColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblForeColor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblForeColor.Location = New System.Drawing.Point(184, 32)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(87, 16)
        Me.lblForeColor.TabIndex = 38
        Me.lblForeColor.Text = "Item foreground:"
        '
        'lblBackColor
        '
        Me.lblBackColor.AutoSize = True
        Me.lblBackColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBackColor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBackColor.Location = New System.Drawing.Point(184, 80)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(92, 16)
        Me.lblBackColor.TabIndex = 37
        Me.lblBackColor.Text = "Item background:"
        '
        'styleListBox
        '
        Me.styleListBox.DisplayMember = "Key"
        Me.styleListBox.Location = New System.Drawing.Point(8, 32)
        Me.styleListBox.Name = "styleListBox"
        Me.styleListBox.Size = New System.Drawing.Size(152, 186)
        Me.styleListBox.TabIndex = 31
        '
        'sampleLabel
        '
        Me.sampleLabel.BackColor = System.Drawing.SystemColors.Window
        Me.sampleLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sampleLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.sampleLabel.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sampleLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.sampleLabel.Location = New System.Drawing.Point(24, 232)
        Me.sampleLabel.Name = "sampleLabel"
        Me.sampleLabel.Size = New System.Drawing.Size(256, 48)
        Me.sampleLabel.TabIndex = 39
        Me.sampleLabel.Text = "AaBbCcXxYyZz"
        Me.sampleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'italicCheckBox
        '
        Me.italicCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.italicCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.italicCheckBox.Location = New System.Drawing.Point(192, 152)
        Me.italicCheckBox.Name = "italicCheckBox"
        Me.italicCheckBox.Size = New System.Drawing.Size(64, 24)
        Me.italicCheckBox.TabIndex = 33
        Me.italicCheckBox.Text = "Italic"
        '
        'boldCheckBox
        '
        Me.boldCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.boldCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.boldCheckBox.Location = New System.Drawing.Point(192, 128)
        Me.boldCheckBox.Name = "boldCheckBox"
        Me.boldCheckBox.Size = New System.Drawing.Size(64, 24)
        Me.boldCheckBox.TabIndex = 32
        Me.boldCheckBox.Text = "Bold"
        '
        'backColorButton
        '
        Me.backColorButton.BackColor = System.Drawing.SystemColors.Window
        Me.backColorButton.Color = System.Drawing.Color.Red
        Me.backColorButton.Location = New System.Drawing.Point(176, 104)
        Me.backColorButton.Name = "backColorButton"
        Me.backColorButton.Size = New System.Drawing.Size(96, 21)
        Me.backColorButton.TabIndex = 42
        '
        'foreColorButton
        '
        Me.foreColorButton.BackColor = System.Drawing.SystemColors.Window
        Me.foreColorButton.Color = System.Drawing.Color.IndianRed
        Me.foreColorButton.Location = New System.Drawing.Point(176, 56)
        Me.foreColorButton.Name = "foreColorButton"
        Me.foreColorButton.Size = New System.Drawing.Size(96, 21)
        Me.foreColorButton.TabIndex = 41
        '
        'tpTarget
        '
        Me.tpTarget.Controls.Add(Me.tcTarget)
        Me.tpTarget.Location = New System.Drawing.Point(4, 22)
        Me.tpTarget.Name = "tpTarget"
        Me.tpTarget.Size = New System.Drawing.Size(304, 302)
        Me.tpTarget.TabIndex = 3
        Me.tpTarget.Text = "Target"
        '
        'tcTarget
        '
        Me.tcTarget.Controls.Add(Me.tpMain)
        Me.tcTarget.Controls.Add(Me.tpConfig)
        Me.tcTarget.Controls.Add(Me.tpMisc)
        Me.tcTarget.Location = New System.Drawing.Point(8, 8)
        Me.tcTarget.Name = "tcTarget"
        Me.tcTarget.SelectedIndex = 0
        Me.tcTarget.Size = New System.Drawing.Size(288, 288)
        Me.tcTarget.TabIndex = 3
        '
        'tpMain
        '
        Me.tpMain.Controls.Add(Me.tbDesc)
        Me.tpMain.Controls.Add(Me.cbTarget)
        Me.tpMain.Controls.Add(Me.tbWarning)
        Me.tpMain.Controls.Add(Me.Label3)
        Me.tpMain.Location = New System.Drawing.Point(4, 22)
        Me.tpMain.Name = "tpMain"
        Me.tpMain.Size = New System.Drawing.Size(280, 262)
        Me.tpMain.TabIndex = 0
        Me.tpMain.Text = "Main"
        '
        'tbDesc
        '
        Me.tbDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbDesc.Location = New System.Drawing.Point(16, 192)
        Me.tbDesc.Multiline = True
        Me.tbDesc.Name = "tbDesc"
        Me.tbDesc.ReadOnly = True
        Me.tbDesc.Size = New System.Drawing.Size(248, 56)
        Me.tbDesc.TabIndex = 4
        Me.tbDesc.Text = ""
        Me.tbDesc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbTarget
        '
        Me.cbTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTarget.Location = New System.Drawing.Point(104, 158)
        Me.cbTarget.Name = "cbTarget"
        Me.cbTarget.Size = New System.Drawing.Size(104, 21)
        Me.cbTarget.TabIndex = 3
        '
        'tbWarning
        '
        Me.tbWarning.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarning.Location = New System.Drawing.Point(16, 24)
        Me.tbWarning.Multiline = True
        Me.tbWarning.Name = "tbWarning"
        Me.tbWarning.ReadOnly = True
        Me.tbWarning.Size = New System.Drawing.Size(240, 112)
        Me.tbWarning.TabIndex = 2
        Me.tbWarning.Text = "Warning changing setting here will affect the global target files! Make sure that" & _
            " the settings you are changing are correct. For more information on what each se" & _
            "tting is for refer to the manual."
        Me.tbWarning.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 160)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Target Name:"
        '
        'tpConfig
        '
        Me.tpConfig.Controls.Add(Me.gbAdvance)
        Me.tpConfig.Controls.Add(Me.gbMemory)
        Me.tpConfig.Location = New System.Drawing.Point(4, 22)
        Me.tpConfig.Name = "tpConfig"
        Me.tpConfig.Size = New System.Drawing.Size(280, 262)
        Me.tpConfig.TabIndex = 1
        Me.tpConfig.Text = "Configuration"
        '
        'gbAdvance
        '
        Me.gbAdvance.Controls.Add(Me.tbPLL)
        Me.gbAdvance.Controls.Add(Me.lblPLL)
        Me.gbAdvance.Controls.Add(Me.cbSetRAMREG)
        Me.gbAdvance.Controls.Add(Me.cbUseCop)
        Me.gbAdvance.Location = New System.Drawing.Point(8, 184)
        Me.gbAdvance.Name = "gbAdvance"
        Me.gbAdvance.Size = New System.Drawing.Size(264, 72)
        Me.gbAdvance.TabIndex = 20
        Me.gbAdvance.TabStop = False
        Me.gbAdvance.Text = "Advance"
        '
        'tbPLL
        '
        Me.tbPLL.Location = New System.Drawing.Point(44, 32)
        Me.tbPLL.Name = "tbPLL"
        Me.tbPLL.Size = New System.Drawing.Size(80, 20)
        Me.tbPLL.TabIndex = 17
        Me.tbPLL.Text = ""
        '
        'lblPLL
        '
        Me.lblPLL.Location = New System.Drawing.Point(12, 32)
        Me.lblPLL.Name = "lblPLL"
        Me.lblPLL.Size = New System.Drawing.Size(40, 16)
        Me.lblPLL.TabIndex = 18
        Me.lblPLL.Text = "PLL:"
        '
        'cbSetRAMREG
        '
        Me.cbSetRAMREG.Location = New System.Drawing.Point(140, 48)
        Me.cbSetRAMREG.Name = "cbSetRAMREG"
        Me.cbSetRAMREG.Size = New System.Drawing.Size(112, 16)
        Me.cbSetRAMREG.TabIndex = 16
        Me.cbSetRAMREG.Text = "Setup RAM/REG"
        '
        'cbUseCop
        '
        Me.cbUseCop.Location = New System.Drawing.Point(140, 24)
        Me.cbUseCop.Name = "cbUseCop"
        Me.cbUseCop.Size = New System.Drawing.Size(104, 16)
        Me.cbUseCop.TabIndex = 15
        Me.cbUseCop.Text = "Use COP"
        '
        'gbMemory
        '
        Me.gbMemory.Controls.Add(Me.tbLastPageSize)
        Me.gbMemory.Controls.Add(Me.lblLastPage)
        Me.gbMemory.Controls.Add(Me.tbFlashPage)
        Me.gbMemory.Controls.Add(Me.lblFFP)
        Me.gbMemory.Controls.Add(Me.tbStack)
        Me.gbMemory.Controls.Add(Me.lblStack)
        Me.gbMemory.Controls.Add(Me.tbData)
        Me.gbMemory.Controls.Add(Me.lblData)
        Me.gbMemory.Controls.Add(Me.tbCode)
        Me.gbMemory.Controls.Add(Me.lblCode)
        Me.gbMemory.Location = New System.Drawing.Point(8, 8)
        Me.gbMemory.Name = "gbMemory"
        Me.gbMemory.Size = New System.Drawing.Size(264, 168)
        Me.gbMemory.TabIndex = 19
        Me.gbMemory.TabStop = False
        Me.gbMemory.Text = "Memory"
        '
        'tbLastPageSize
        '
        Me.tbLastPageSize.Location = New System.Drawing.Point(112, 134)
        Me.tbLastPageSize.Name = "tbLastPageSize"
        Me.tbLastPageSize.Size = New System.Drawing.Size(80, 20)
        Me.tbLastPageSize.TabIndex = 21
        Me.tbLastPageSize.Text = ""
        '
        'lblLastPage
        '
        Me.lblLastPage.Location = New System.Drawing.Point(24, 136)
        Me.lblLastPage.Name = "lblLastPage"
        Me.lblLastPage.Size = New System.Drawing.Size(104, 16)
        Me.lblLastPage.TabIndex = 22
        Me.lblLastPage.Text = "Last Page Size:"
        '
        'tbFlashPage
        '
        Me.tbFlashPage.Location = New System.Drawing.Point(112, 102)
        Me.tbFlashPage.Name = "tbFlashPage"
        Me.tbFlashPage.Size = New System.Drawing.Size(80, 20)
        Me.tbFlashPage.TabIndex = 19
        Me.tbFlashPage.Text = ""
        '
        'lblFFP
        '
        Me.lblFFP.Location = New System.Drawing.Point(24, 104)
        Me.lblFFP.Name = "lblFFP"
        Me.lblFFP.Size = New System.Drawing.Size(104, 16)
        Me.lblFFP.TabIndex = 20
        Me.lblFFP.Text = "First Flash Page:"
        '
        'tbStack
        '
        Me.tbStack.Location = New System.Drawing.Point(112, 70)
        Me.tbStack.Name = "tbStack"
        Me.tbStack.Size = New System.Drawing.Size(80, 20)
        Me.tbStack.TabIndex = 17
        Me.tbStack.Text = ""
        '
        'lblStack
        '
        Me.lblStack.Location = New System.Drawing.Point(72, 72)
        Me.lblStack.Name = "lblStack"
        Me.lblStack.Size = New System.Drawing.Size(40, 16)
        Me.lblStack.TabIndex = 18
        Me.lblStack.Text = "Stack:"
        '
        'tbData
        '
        Me.tbData.Location = New System.Drawing.Point(112, 44)
        Me.tbData.Name = "tbData"
        Me.tbData.Size = New System.Drawing.Size(80, 20)
        Me.tbData.TabIndex = 15
        Me.tbData.Text = ""
        '
        'lblData
        '
        Me.lblData.Location = New System.Drawing.Point(80, 46)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(40, 16)
        Me.lblData.TabIndex = 16
        Me.lblData.Text = "Data:"
        '
        'tbCode
        '
        Me.tbCode.Location = New System.Drawing.Point(112, 14)
        Me.tbCode.Name = "tbCode"
        Me.tbCode.Size = New System.Drawing.Size(80, 20)
        Me.tbCode.TabIndex = 13
        Me.tbCode.Text = ""
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(80, 16)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(40, 16)
        Me.lblCode.TabIndex = 14
        Me.lblCode.Text = "Code:"
        '
        'tpMisc
        '
        Me.tpMisc.Controls.Add(Me.gbCompiler)
        Me.tpMisc.Controls.Add(Me.gbSrecord)
        Me.tpMisc.Location = New System.Drawing.Point(4, 22)
        Me.tpMisc.Name = "tpMisc"
        Me.tpMisc.Size = New System.Drawing.Size(280, 262)
        Me.tpMisc.TabIndex = 2
        Me.tpMisc.Text = "Misc"
        '
        'gbCompiler
        '
        Me.gbCompiler.Controls.Add(Me.cbASM)
        Me.gbCompiler.Controls.Add(Me.cbMap)
        Me.gbCompiler.Location = New System.Drawing.Point(8, 8)
        Me.gbCompiler.Name = "gbCompiler"
        Me.gbCompiler.Size = New System.Drawing.Size(264, 64)
        Me.gbCompiler.TabIndex = 8
        Me.gbCompiler.TabStop = False
        Me.gbCompiler.Text = "Compiler"
        '
        'cbASM
        '
        Me.cbASM.Location = New System.Drawing.Point(80, 40)
        Me.cbASM.Name = "cbASM"
        Me.cbASM.Size = New System.Drawing.Size(144, 16)
        Me.cbASM.TabIndex = 1
        Me.cbASM.Text = "Use Internal Assembler"
        '
        'cbMap
        '
        Me.cbMap.Location = New System.Drawing.Point(80, 16)
        Me.cbMap.Name = "cbMap"
        Me.cbMap.Size = New System.Drawing.Size(144, 16)
        Me.cbMap.TabIndex = 0
        Me.cbMap.Text = "Generate Map File"
        '
        'gbSrecord
        '
        Me.gbSrecord.Controls.Add(Me.tbSize)
        Me.gbSrecord.Controls.Add(Me.lblSize)
        Me.gbSrecord.Controls.Add(Me.tbAlign)
        Me.gbSrecord.Controls.Add(Me.cbS2)
        Me.gbSrecord.Controls.Add(Me.cbS0Line)
        Me.gbSrecord.Controls.Add(Me.cbFillUp)
        Me.gbSrecord.Controls.Add(Me.lblAlign)
        Me.gbSrecord.Location = New System.Drawing.Point(8, 80)
        Me.gbSrecord.Name = "gbSrecord"
        Me.gbSrecord.Size = New System.Drawing.Size(264, 104)
        Me.gbSrecord.TabIndex = 7
        Me.gbSrecord.TabStop = False
        Me.gbSrecord.Text = "SRecord"
        '
        'tbSize
        '
        Me.tbSize.Location = New System.Drawing.Point(48, 70)
        Me.tbSize.Name = "tbSize"
        Me.tbSize.Size = New System.Drawing.Size(56, 20)
        Me.tbSize.TabIndex = 6
        Me.tbSize.Text = ""
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(16, 72)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(32, 16)
        Me.lblSize.TabIndex = 5
        Me.lblSize.Text = "Size:"
        '
        'tbAlign
        '
        Me.tbAlign.Location = New System.Drawing.Point(48, 38)
        Me.tbAlign.Name = "tbAlign"
        Me.tbAlign.Size = New System.Drawing.Size(56, 20)
        Me.tbAlign.TabIndex = 3
        Me.tbAlign.Text = ""
        '
        'cbS2
        '
        Me.cbS2.Location = New System.Drawing.Point(128, 80)
        Me.cbS2.Name = "cbS2"
        Me.cbS2.Size = New System.Drawing.Size(128, 16)
        Me.cbS2.TabIndex = 2
        Me.cbS2.Text = "Generate S2 Record"
        '
        'cbS0Line
        '
        Me.cbS0Line.Location = New System.Drawing.Point(128, 56)
        Me.cbS0Line.Name = "cbS0Line"
        Me.cbS0Line.Size = New System.Drawing.Size(112, 16)
        Me.cbS0Line.TabIndex = 1
        Me.cbS0Line.Text = "Generate S0 Line"
        '
        'cbFillUp
        '
        Me.cbFillUp.Location = New System.Drawing.Point(128, 32)
        Me.cbFillUp.Name = "cbFillUp"
        Me.cbFillUp.Size = New System.Drawing.Size(96, 16)
        Me.cbFillUp.TabIndex = 0
        Me.cbFillUp.Text = "Pad SRecord"
        '
        'lblAlign
        '
        Me.lblAlign.Location = New System.Drawing.Point(16, 40)
        Me.lblAlign.Name = "lblAlign"
        Me.lblAlign.Size = New System.Drawing.Size(40, 16)
        Me.lblAlign.TabIndex = 4
        Me.lblAlign.Text = "Align:"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(72, 336)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(160, 336)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(312, 365)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tcOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.tcOptions.ResumeLayout(False)
        Me.tpEditor.ResumeLayout(False)
        Me.gbTerminal.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tpStyleEditor.ResumeLayout(False)
        Me.tpTarget.ResumeLayout(False)
        Me.tcTarget.ResumeLayout(False)
        Me.tpMain.ResumeLayout(False)
        Me.tpConfig.ResumeLayout(False)
        Me.gbAdvance.ResumeLayout(False)
        Me.gbMemory.ResumeLayout(False)
        Me.tpMisc.ResumeLayout(False)
        Me.gbCompiler.ResumeLayout(False)
        Me.gbSrecord.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCOM As System.Windows.Forms.ComboBox
    Friend WithEvents lblComPort As System.Windows.Forms.Label
    Friend WithEvents tpTarget As System.Windows.Forms.TabPage
    Friend WithEvents clrRcPrj As System.Windows.Forms.Button
    Friend WithEvents foreColorButton As dalmeDex.ColorButton.ColorButton
    Friend WithEvents tbDesc As System.Windows.Forms.TextBox
    Friend WithEvents tbFlashPage As System.Windows.Forms.TextBox
    Friend WithEvents tbLastPageSize As System.Windows.Forms.TextBox
    Friend WithEvents backColorButton As dalmeDex.ColorButton.ColorButton
    Friend WithEvents tcOptions As System.Windows.Forms.TabControl
    Friend WithEvents tpEditor As System.Windows.Forms.TabPage
    Friend WithEvents underlineCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents tbWarning As System.Windows.Forms.TextBox
    Friend WithEvents styleListBox As System.Windows.Forms.ListBox
    Friend WithEvents sampleLabel As System.Windows.Forms.Label
    Friend WithEvents italicCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents boldCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents tpStyleEditor As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDisplayItems As System.Windows.Forms.Label
    Friend WithEvents lblForeColor As System.Windows.Forms.Label
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents cbUseCop As System.Windows.Forms.CheckBox
    Friend WithEvents cbSetRAMREG As System.Windows.Forms.CheckBox
    Friend WithEvents lblPLL As System.Windows.Forms.Label
    Friend WithEvents cbBracketHigh As System.Windows.Forms.CheckBox
    Friend WithEvents tbPLL As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbAdvance As System.Windows.Forms.GroupBox
    Friend WithEvents lblLastPage As System.Windows.Forms.Label
    Friend WithEvents lblFFP As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents tbCode As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents tbData As System.Windows.Forms.TextBox
    Friend WithEvents lblStack As System.Windows.Forms.Label
    Friend WithEvents tbStack As System.Windows.Forms.TextBox
    Friend WithEvents cbTarget As System.Windows.Forms.ComboBox
    Friend WithEvents gbMemory As System.Windows.Forms.GroupBox
    Friend WithEvents lblAlign As System.Windows.Forms.Label
    Friend WithEvents cbFillUp As System.Windows.Forms.CheckBox
    Friend WithEvents cbS0Line As System.Windows.Forms.CheckBox
    Friend WithEvents cbS2 As System.Windows.Forms.CheckBox
    Friend WithEvents tbAlign As System.Windows.Forms.TextBox
    Friend WithEvents rbPort As System.Windows.Forms.RadioButton
    Friend WithEvents gbTerminal As System.Windows.Forms.GroupBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents rbPin As System.Windows.Forms.RadioButton
    Friend WithEvents tcTarget As System.Windows.Forms.TabControl
    Friend WithEvents tpMain As System.Windows.Forms.TabPage
    Friend WithEvents tbSize As System.Windows.Forms.TextBox
    Friend WithEvents tpConfig As System.Windows.Forms.TabPage
    Friend WithEvents gbSrecord As System.Windows.Forms.GroupBox
    Friend WithEvents cbMap As System.Windows.Forms.CheckBox
    Friend WithEvents tpMisc As System.Windows.Forms.TabPage
    Friend WithEvents gbCompiler As System.Windows.Forms.GroupBox
    Friend WithEvents cbASM As System.Windows.Forms.CheckBox
End Class
