Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.WinUICore.ColorPicker

Public Class frmOptions

    ''' <summary>
    ''' The list box holds the clones in HighlightStyles(0), so edits made in this dialog stay on
    ''' those clones and reach aLang only in btnOk_Click.
    ''' </summary>
    Public Sub New(ByVal frmOwner As frmMain, ByVal Lang As SyntaxLanguageDomain)
        MyBase.New()
        Owner = frmOwner
        aLang = Lang
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        ReDim HighlightStyles(1)
        ' Without a language domain there are no styles to edit; the Load handler disables the tab.
        If aLang Is Nothing Then Return
        Dim nIndex As Integer
        Dim aLanguage As SyntaxLanguage = aLang.Item(0)

        ' Clone the styles
        ReDim HighlightStyles(0)(aLanguage.HighlightingStyles.Count - 1)
        For nIndex = 0 To aLanguage.HighlightingStyles.Count - 1
            HighlightStyles(0)(nIndex) = CType(aLanguage.HighlightingStyles(nIndex).Clone, HighlightingStyle)
        Next
        ' Setting SelectedIndex to 0 inside LoadStyles raises SelectedIndexChanged, which loads
        ' the first style into the controls, so the first language must have at least one
        ' highlighting style.
        LoadStyles(0)
    End Sub

    ' #################################################
    '               Variables
    ' #################################################
    Private aLang As SyntaxLanguageDomain
    Private HighlightStyles As HighlightingStyle()()
    Private SelHighlightStyle As HighlightingStyle
    ''' <summary>
    ''' Set while UpdateStyle copies a style into the controls, so the change events those
    ''' assignments raise return at once and do not write half-loaded values back.
    ''' </summary>
    Private ignoreUpdateRequest As Boolean


    Private Structure TargetType
        Dim sName As String 'Name of the Target
        Dim sFile As String 'Target ini file
    End Structure

    ' - it is populated with LoadCBTarget()
    Private StyleChange As Boolean = False
    ''' <summary>
    ''' Element i matches item i of cbTarget once LoadCBTarget has run. If no target file has a
    ''' name, it stays as one empty element.
    ''' </summary>
    Private Targets(0) As TargetType


    ' #################################################
    '               Functions
    ' #################################################
    Private Sub UpdateStyle()

        ' If ignoring property change, get out
        If ignoreUpdateRequest Then Return

        ' If dealing with a valid old style then set its properties to new value (in array 'HighlightingStyles')
        If SelHighlightStyle IsNot Nothing Then
            ' On a list selection change, SelHighlightStyle still refers to the previous style, so
            ' the current control values are saved to it before the new one is loaded.
            With SelHighlightStyle
                .ForeColor = foreColorButton.Color
                .BackColor = backColorButton.Color
                .Bold = boldCheckBox.Checked
                .Italic = italicCheckBox.Checked
                .Underline = underlineCheckBox.Checked
            End With
        End If

        ' If no style is selected in the list then get out
        If styleListBox.SelectedIndex = -1 Then Return


        ' ** ----------- Load Settings for new selected Style ---------- **

        ' Define temp variable
        ignoreUpdateRequest = True

        ' Show everything has changed
        StyleChange = True

        ' Get currently selected style from listbox
        SelHighlightStyle = CType(styleListBox.SelectedItem, HighlightingStyle)

        ' Set all the controls (on the options) to the values for the selected highlight style
        foreColorButton.Color = SelHighlightStyle.ForeColor
        ' Each assignment raises CheckedChanged or ColorChanged, and ignoreUpdateRequest turns
        ' those nested UpdateStyle calls into no-ops.
        backColorButton.Color = SelHighlightStyle.BackColor
        boldCheckBox.Checked = SelHighlightStyle.Bold
        italicCheckBox.Checked = SelHighlightStyle.Italic
        underlineCheckBox.Checked = SelHighlightStyle.Underline

        ' Set sample label back and fore colors, to give a sample of what the selected item looks like in the main ide
        If SelHighlightStyle.BackColor.Equals(System.Drawing.Color.Empty) Then
            ' Color.Empty means the style has no background of its own, so the sample shows it on
            ' white.
            sampleLabel.BackColor = System.Drawing.Color.White
        Else
            sampleLabel.BackColor = SelHighlightStyle.BackColor
        End If
        sampleLabel.ForeColor = SelHighlightStyle.ForeColor

        ' Disable ignore
        ignoreUpdateRequest = False
    End Sub

    Private Sub LoadStyles(ByVal index As Integer)

        ' Set currently selected style to nothing & clear the stylelistbox
        SelHighlightStyle = Nothing
        styleListBox.Items.Clear()

        ' loop variable for highlightstyles.highlightstyle
        Dim highlightStyle As HighlightingStyle

        ' Loop through all high light styles and add them to the listbox
        For Each highlightStyle In Me.HighlightStyles(index)
            styleListBox.Items.Add(highlightStyle)
        Next

        ' Set the selected index to 0, this will automatically select the first item and trigger the
        ' update style handler
        styleListBox.SelectedIndex = 0
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If aLang Is Nothing Then
            tpStyleEditor.Enabled = False
        Else
            tpStyleEditor.Enabled = True
        End If
        ' A missing registry value returns the default "port", so Port mode is selected unless
        ' "pin" was saved.
        If GetSetting("nqbasic", "setting", "emode", "port") = "port" Then
            rbPort.Checked = True
        Else
            rbPin.Checked = True
        End If

        ' Load the targets
        LoadCBTarget()
        PopulateComportCombo()

    End Sub

    ''' <summary>
    ''' Fills Targets and cbTarget in the same order. Files whose name entry is blank are skipped
    ''' and get no index, which keeps the two lists aligned.
    ''' </summary>
    Private Sub LoadCBTarget()
        ' I assume that all file names will be like: ##_Name.ini
        Dim diDir As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "targets\")
        Dim fTarget As System.IO.FileInfo
        Dim fTargets(diDir.GetFiles.Length) As System.IO.FileInfo
        Dim iniTarget As IniFileHandler
        Dim nCnt As Integer

        ' Load ini files
        iniTarget = New IniFileHandler
        fTargets = diDir.GetFiles

        For Each fTarget In fTargets
            If fTarget.Extension = ".ini" Then
                iniTarget.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "targets\" & fTarget.Name)

                ' Check item has a name, if it hasnt, then we are most likely not dealing with a target type, so get out
                ' everything should have a name
                If iniTarget.GetKey(New IniKey("name", "desc", IniKey.KeyTypeEnum.KeyString)) = "" Then Continue For

                ' Re-size the target array to hold another target on the stack
                ReDim Preserve Targets(nCnt)

                ' Set the filename
                Targets(nCnt).sName = iniTarget.GetKey(New IniKey("name", "desc", IniKey.KeyTypeEnum.KeyString))
                Targets(nCnt).sFile = fTarget.Name

                cbTarget.Items.Add(Targets(nCnt).sName)

                ' Increment the counter
                nCnt = nCnt + 1
            End If
        Next

        ' Set the selected target to the targets in project file; with no named target the list
        ' stays empty and Targets holds only its one empty element.
        If cbTarget.Items.Count > 0 Then cbTarget.SelectedIndex = IndexOfProjectTarget()

    End Sub
    'Returns the index of the project target
    'If the project is not we will return 0
    Private Function IndexOfProjectTarget() As Integer
        ' If we have a blank target file, then return 0
        Dim [oF] As New File
        ' Compares names without their last four characters, case-insensitively, so "02_Demo.lbc"
        ' matches "02_DEMO.ini". A name shorter than four characters makes Substring throw. If no
        ' file matches, the function ends without a Return and yields 0, the first target.
        If CType(Owner, frmMain).ProjectNotBlank Then
            ' Find the index of the target in the project, which will be stored in any file
            For Each [oF] In CType(Owner, frmMain).CurrentProject.FilesList
                Dim n As Integer = 0
                Dim T As TargetType
                For Each T In Targets
                    ' Check if the target equals the file in the project 
                    ' We hane aconvert of xx_whatever.lbc to XX_WHATEVER.ini
                    ' We only needa chck the listing ius the same, not the numbe
                    ' at the start, not the lbc/ini exxstion
                    Select Case [oF].Name.Substring(0, [oF].Name.Length - 4).ToUpper = T.sFile.Substring(0, T.sFile.Length - 4).ToUpper
                        Case True
                            ' the item is indexed at n, so return this
                            Return n
                        Case Else
                            n += 1
                    End Select
                Next
            Next
            ' We need to return 0
        Else
            Return 0 ' Blank, so the first option
        End If
    End Function

    ' #################################################
    '               Events
    ' #################################################
    Private Sub boldCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles boldCheckBox.CheckedChanged
        UpdateStyle()
    End Sub

    Private Sub italicCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles italicCheckBox.CheckedChanged
        UpdateStyle()
    End Sub
    Private Sub underlineCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles underlineCheckBox.CheckedChanged
        UpdateStyle()
    End Sub

    Private Sub styleListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles styleListBox.SelectedIndexChanged
        UpdateStyle()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If StyleChange = True Then
            ' Begin the update
            aLang.BeginUpdate()

            Dim theStyle As HighlightingStyle

            ' Update styles
            Dim aLanguage As SyntaxLanguage = aLang.Item(0)
            For Each theStyle In HighlightStyles(0)
                aLanguage.HighlightingStyles.Add(theStyle)
            Next
        End If

        ' End and update the look
        If aLang IsNot Nothing Then aLang.EndUpdate()

        ' Set the port setting if required
        If rbPort.Checked Then
            ' Read back in frmOptions_Load. The rbPort and rbPin click handlers tell the user a
            ' restart is needed.
            SaveSetting("nqbasic", "setting", "emode", "port")
        Else
            SaveSetting("nqbasic", "setting", "emode", "pin")
        End If


        If cbCOM.SelectedItem IsNot Nothing Then
            ' Saved as the port number text, which PopulateComportCombo later looks up with
            ' FindString.
            SaveSetting("nqbasic", "loader", "comport", cbCOM.SelectedItem.ToString)
        End If


        ' Also save the target settings, when there is a target
        If cbTarget.SelectedItem IsNot Nothing Then Call UpdateTarget()

        ' Finally, close the window
        Me.Close()
    End Sub

    Private Sub cbBack_ColorChanged(ByVal sender As Object, ByVal e As ActiproSoftware.WinUICore.ColorPicker.ColorChangeEventArgs) Handles backColorButton.ColorChanged
        UpdateStyle()
    End Sub

    Private Sub cbFore_ColorChanged(ByVal sender As Object, ByVal e As ActiproSoftware.WinUICore.ColorPicker.ColorChangeEventArgs) Handles foreColorButton.ColorChanged
        UpdateStyle()
    End Sub

    Private Sub gbMemory_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbMemory.Enter

    End Sub

    Private Sub cbTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTarget.SelectedIndexChanged
        Dim INIPrj As New IniFileHandler

        ' Load target file
        INIPrj.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "targets\" & TargetFile(CStr(cbTarget.SelectedItem)))

        ' PLL, size and align are shown in decimal, and the memory fields in hex with a "0x"
        ' prefix, e.g. 4096 shows as "0x1000". Val of a missing or non-numeric value is 0, so such
        ' a key shows as "0" or "0x0".
        tbPLL.Text = Val(INIPrj.GetKey(New IniKey("PLL", "configuration", IniKey.KeyTypeEnum.KeyInteger))).ToString
        tbCode.Text = "0x" & Hex(Val(INIPrj.GetKey(New IniKey("CODE", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        tbData.Text = "0x" & Hex(Val(INIPrj.GetKey(New IniKey("DATA", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        tbStack.Text = "0x" & Hex(Val(INIPrj.GetKey(New IniKey("STACK", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        tbFlashPage.Text = "0x" & Hex(Val(INIPrj.GetKey(New IniKey("FIRST_PAGE", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        tbLastPageSize.Text = "0x" & Hex(Val(INIPrj.GetKey(New IniKey("LAST_PAGE_SIZE", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        ' Any non-zero value ticks the box. UpdateTarget writes these back only as "1" or "0".
        cbUseCop.Checked = CBool(Val(INIPrj.GetKey(New IniKey("USE_COP", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        cbSetRAMREG.Checked = CBool(Val(INIPrj.GetKey(New IniKey("SET_RAMREG", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        cbMap.Checked = CBool(Val(INIPrj.GetKey(New IniKey("map", "compiler", IniKey.KeyTypeEnum.KeyInteger))))
        cbASM.Checked = CBool(Val(INIPrj.GetKey(New IniKey("asm", "compiler", IniKey.KeyTypeEnum.KeyInteger))))
        cbS0Line.Checked = CBool(Val(INIPrj.GetKey(New IniKey("s0", "srecord", IniKey.KeyTypeEnum.KeyInteger))))
        cbS2.Checked = CBool(Val(INIPrj.GetKey(New IniKey("s2", "srecord", IniKey.KeyTypeEnum.KeyInteger))))
        cbFillUp.Checked = CBool(Val(INIPrj.GetKey(New IniKey("fillup", "srecord", IniKey.KeyTypeEnum.KeyInteger))))
        tbSize.Text = Val(INIPrj.GetKey(New IniKey("size", "srecord", IniKey.KeyTypeEnum.KeyInteger))).ToString
        tbAlign.Text = Val(INIPrj.GetKey(New IniKey("align", "srecord", IniKey.KeyTypeEnum.KeyInteger))).ToString
        tbDesc.Text = INIPrj.GetKey(New IniKey("desc", "desc", IniKey.KeyTypeEnum.KeyString))

    End Sub

    ''' <summary>
    ''' Rewrites every key on each save, including those the user did not touch. Val keeps only the
    ''' leading number, so "12abc" in tbPLL is saved as 12.
    ''' </summary>
    Private Sub UpdateTarget()
        Dim INIPrj As New IniFileHandler

        ' Get the target file
        INIPrj.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "targets\" & TargetFile(cbTarget.SelectedItem))

        ' Set configuration
        INIPrj.SetKey(New IniKey("PLL", "configuration", IniKey.KeyTypeEnum.KeyInteger, Val(tbPLL.Text).ToString))
        INIPrj.SetKey(New IniKey("CODE", "configuration", IniKey.KeyTypeEnum.KeyInteger, VelreLinMath.HexToInt(tbCode.Text).ToString))
        INIPrj.SetKey(New IniKey("DATA", "configuration", IniKey.KeyTypeEnum.KeyInteger, VelreLinMath.HexToInt(tbData.Text).ToString))
        INIPrj.SetKey(New IniKey("STACK", "configuration", IniKey.KeyTypeEnum.KeyInteger, VelreLinMath.HexToInt(tbStack.Text).ToString))
        INIPrj.SetKey(New IniKey("FIRST_PAGE", "configuration", IniKey.KeyTypeEnum.KeyInteger, VelreLinMath.HexToInt(tbFlashPage.Text).ToString))
        INIPrj.SetKey(New IniKey("LAST_PAGE_SIZE", "configuration", IniKey.KeyTypeEnum.KeyInteger, VelreLinMath.HexToInt(tbLastPageSize.Text).ToString))

        If cbUseCop.Checked Then INIPrj.SetKey(New IniKey("USE_COP", "configuration", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("USE_COP", "configuration", IniKey.KeyTypeEnum.KeyInteger, "0"))
        If cbSetRAMREG.Checked Then INIPrj.SetKey(New IniKey("SET_RAMREG", "configuration", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("SET_RAMREG", "configuration", IniKey.KeyTypeEnum.KeyInteger, "0"))
        ' Set compiler
        If cbMap.Checked Then INIPrj.SetKey(New IniKey("map", "compiler", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("map", "compiler", IniKey.KeyTypeEnum.KeyInteger, "0"))
        If cbASM.Checked Then INIPrj.SetKey(New IniKey("asm", "compiler", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("asm", "compiler", IniKey.KeyTypeEnum.KeyInteger, "0"))

        ' Set srecord
        If cbS0Line.Checked Then INIPrj.SetKey(New IniKey("s0", "srecord", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("s0", "srecord", IniKey.KeyTypeEnum.KeyInteger, "0"))
        If cbS2.Checked Then INIPrj.SetKey(New IniKey("s2", "srecord", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("s2", "srecord", IniKey.KeyTypeEnum.KeyInteger, "0"))
        If cbFillUp.Checked Then INIPrj.SetKey(New IniKey("fillup", "srecord", IniKey.KeyTypeEnum.KeyInteger, "1")) Else INIPrj.SetKey(New IniKey("fillup", "srecord", IniKey.KeyTypeEnum.KeyInteger, "0"))
        INIPrj.SetKey(New IniKey("size", "srecord", IniKey.KeyTypeEnum.KeyInteger, Val(tbSize.Text).ToString))
        INIPrj.SetKey(New IniKey("align", "srecord", IniKey.KeyTypeEnum.KeyInteger, Val(tbAlign.Text).ToString))

        ' Save settings
        INIPrj.SaveIniFile(AppDomain.CurrentDomain.BaseDirectory & "targets\" & TargetFile(cbTarget.SelectedItem))

    End Sub

    ' #################################################
    '               Queries
    ' #################################################
    Private Function TargetFile(ByVal ItemName As String) As String
        Dim Target As TargetType
        For Each Target In Targets
            If Target.sName = ItemName Then
                Return Target.sFile
            End If
        Next
    End Function

    ''' <summary>
    ''' Probes ports 1 to 255 and stores each available port as an Integer item.
    ''' </summary>
    Private Sub PopulateComportCombo()
        Dim rs As New Rs232
        Dim i As System.Int32
        For i = 1 To 255
            ' Only add comports that are available
            If rs.IsPortAvailable(i) Then
                ' This loads all available comports into the editors comport combobox
                cbCOM.Items.Add(i)
            End If
        Next i
        ' This sets the selected index of the comports combobox to the last selected comport
        Try
            ' FindString matches by prefix, so a stored "1" selects port 10 when port 1 is absent
            ' but 10 is listed. If nothing matches it returns -1, which leaves no selection, and
            ' btnOk_Click then saves no port.
            cbCOM.SelectedIndex = cbCOM.FindString(GetSetting("nqbasic", "loader", "comport", "1"))
        Catch ex As Exception
            cbCOM.SelectedIndex = 0
        End Try
    End Sub

    Private Sub cbCOM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cbBracketHigh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBracketHigh.CheckedChanged

    End Sub

    Private Sub rbPort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPort.Click
        MsgBox("You will need to restart the IDE for this change to take affect", , Application.ProductName)
    End Sub

    Private Sub rbPin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPin.Click
        MsgBox("You will need to restart the IDE for this change to take affect", , Application.ProductName)
    End Sub

    Private Sub clrRcPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clrRcPrj.Click
        ' Writing empty strings empties all four recent-project slots rather than removing the
        ' keys.
        SaveSetting("nqbasic", "recent", "proj1", "")
        SaveSetting("nqbasic", "recent", "proj2", "")
        SaveSetting("nqbasic", "recent", "proj3", "")
        SaveSetting("nqbasic", "recent", "proj4", "")
    End Sub

    Private Sub tpEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tpEditor.Click

    End Sub

    Private Sub tbWarning_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbWarning.TextChanged

    End Sub

    Private Sub gbTerminal_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gbTerminal.Enter

    End Sub
End Class
