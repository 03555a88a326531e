' Lets the user edit the current project of the owning main form: its name, the ordered list of
' files, and the target it builds for. On load, each INI file in the targets folder that has a
' name entry becomes a combo box choice, kept in step with the Targets array. The choice that
' matches a project file is then selected. Each target change shows that target's settings, swaps
' the project's main file for one named after the target with an .nqb extension, and sets the
' device to the matching .trg name. The file buttons call the project's move, remove and add
' routines and then rebuild the list, so every edit goes straight to the owner's project.
Partial Public Class frmProjectSettings

    Public Sub New(ByVal frmOwner As frmMain)
        MyBase.New()

        ' fOwner must be set before Load runs, since every handler reads the project through it.
        Owner = frmOwner
        fOwner = frmOwner

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Declare Global Structure
    Private Structure TargetType
        Dim sName As String
        Dim sFile As String
    End Structure

    'Declare Globals
    Private fOwner As frmMain
    ''' <summary>
    ''' Kept in the same order as cbTarget's items, so a combo box index is also an index here; it
    ''' starts with one empty element that the first named target overwrites.
    ''' </summary>
    Private Targets(0) As TargetType
    ' The target whose main file the project holds; each target change sets it.
    Private OldTargetFile As String

    Private Sub PopulateTargetCB()

        'Declare Locals
        Dim diTarget As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "targets\")
        Dim fiTarget(diTarget.GetFiles.Length) As System.IO.FileInfo
        Dim fiTargetItem As System.IO.FileInfo
        Dim iniTarget As New IniFileHandler

        fiTarget = diTarget.GetFiles()

        Dim iCtr As Integer

        For Each fiTargetItem In fiTarget
            If fiTargetItem.Extension = ".ini" Then
                iniTarget.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "targets\" & fiTargetItem.Name)
                If iniTarget.GetKey(New IniKey("name", "desc", IniKey.KeyTypeEnum.KeyString)) <> "" Then
                    ' Grows the array to iCtr + 1 elements; on the first match iCtr is 0, so the
                    ' size stays 1 and the empty placeholder is reused.
                    ReDim Preserve Targets(iCtr)
                    Targets(iCtr).sName = iniTarget.GetKey(New IniKey("name", "desc", IniKey.KeyTypeEnum.KeyString))
                    Targets(iCtr).sFile = fiTargetItem.Name
                    cbTarget.Items.Add(Targets(iCtr).sName)
                    iCtr += 1
                End If
            End If
        Next

        ' Setting SelectedIndex raises SelectedIndexChanged, so the main file is removed and
        ' re-added while the dialog loads. With no named target the list stays empty.
        If cbTarget.Items.Count > 0 Then cbTarget.SelectedIndex = IndexOfProjectTarget()

    End Sub

    ''' <summary>
    ''' Compares names with their last four characters (a dot and a three-letter extension) cut off
    ''' and case ignored, so a project file Main.nqb matches target main.ini. Project files are
    ''' checked in list order and the first match wins. With no match the function ends without
    ''' Return and yields 0, the first target.
    ''' </summary>
    Private Function IndexOfProjectTarget() As Integer
        Dim fItem As New File
        For Each fItem In fOwner.CurrentProject.FilesList
            Dim iNum As Integer = 0
            For Each tItem As TargetType In Targets
                If fItem.Name.Substring(0, fItem.Name.Length - 4).ToUpper = tItem.sFile.Substring(0, tItem.sFile.Length - 4).ToUpper Then
                    Return iNum
                End If
                iNum += 1
            Next
        Next
    End Function

    Private Sub PopulateLB()
        UpdateLB()
        ' Clearing the list in UpdateLB leaves nothing selected, so the last file is selected
        ' here.
        LBFiles.SelectedIndex = LBFiles.Items.Count - 1
        LBFiles.Update()
    End Sub

    Private Sub UpdateLB()
        Dim fItem As New File
        LBFiles.Items.Clear()
        For Each fItem In fOwner.CurrentProject.FilesList
            LBFiles.Items.Add(fItem.Name)
        Next
    End Sub

    Private Sub frmProjectSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Targets load first because selecting one edits the project's file list, which PopulateLB
        ' then shows.
        PopulateTargetCB()
        PopulateLB()
        tbProjectName.Text = fOwner.CurrentProject.Name

    End Sub

    Private Sub cbTarget_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTarget.SelectedIndexChanged

        'Declare Locals
        Dim iniTarget As New IniFileHandler
        Dim fItem As New File
        Dim iCtr As Integer
        Dim iIndex As Integer

        'Load the appropriate target file
        iniTarget.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "targets\" & TargetFile(cbTarget.SelectedItem))

        'Update info
        Me.lblTargetInfo.Text = "PLL:   " & Val(iniTarget.GetKey(New IniKey("PLL", "configuration", IniKey.KeyTypeEnum.KeyInteger))) / 1000000 & "MHz"
        ' Addresses are shown in hex, so a CODE value of 4096 reads 0x1000; the PLL line above
        ' divides by 1000000, so 48000000 reads 48MHz.
        Me.lblTargetInfo.Text &= ControlChars.NewLine & "Code:  0x" & Hex(Val(iniTarget.GetKey(New IniKey("CODE", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        Me.lblTargetInfo.Text &= ControlChars.NewLine & "Data:  0x" & Hex(Val(iniTarget.GetKey(New IniKey("DATA", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        Me.lblTargetInfo.Text &= ControlChars.NewLine & "Stack: 0x" & Hex(Val(iniTarget.GetKey(New IniKey("STACK", "configuration", IniKey.KeyTypeEnum.KeyInteger))))
        ' Map and asm output show True for any nonzero value and False for 0.
        Me.lblTargetInfo.Text &= ControlChars.NewLine & "Map File Output " & (Val(iniTarget.GetKey(New IniKey("map", "compiler", IniKey.KeyTypeEnum.KeyInteger))) <> 0).ToString
        Me.lblTargetInfo.Text &= ControlChars.NewLine & "Asm Output " & (Val(iniTarget.GetKey(New IniKey("asm", "compiler", IniKey.KeyTypeEnum.KeyInteger))) <> 0).ToString

        'Get the index of the main file in the current project, named after the target it was
        'chosen for
        If OldTargetFile Is Nothing Then OldTargetFile = TargetFile(cbTarget.SelectedItem)
        ' On the first call, during Load, OldTargetFile is the file just selected, which
        ' IndexOfProjectTarget matched to a project file. If several files match, the last one's
        ' index is kept; if none does, iIndex stays 0 and the first project file is removed.
        For Each fItem In fOwner.CurrentProject.FilesList
            If fItem.Name.Substring(0, fItem.Name.Length - 4).ToUpper = OldTargetFile.Substring(0, OldTargetFile.Length - 4).ToUpper Then
                iIndex = iCtr
            End If
            iCtr += 1
        Next

        'Change the main file of the active project
        fOwner.CurrentProject.RemoveFile(iIndex)
        ' The new main file takes the target's base name with .nqb, so switching from a.ini to
        ' b.ini removes a.nqb, adds b.nqb and sets Device to b.trg.
        fOwner.CurrentProject.AddFile(New File(TargetFile(cbTarget.SelectedItem).Substring(0, TargetFile(cbTarget.SelectedItem).Length - 4) & ".nqb"), 0)

        fOwner.CurrentProject.Device = TargetFile(cbTarget.SelectedItem).Substring(0, TargetFile(cbTarget.SelectedItem).Length - 4) & ".trg"
        OldTargetFile = TargetFile(cbTarget.SelectedItem)

        UpdateLB()

    End Sub

    ''' <summary>
    ''' Maps a combo box display name back to its INI file name by linear search; with duplicate
    ''' names the first target wins, and an unknown name returns Nothing.
    ''' </summary>
    Private Function TargetFile(ByVal ItemName As String) As String
        For Each tItem As TargetType In Targets
            If tItem.sName = ItemName Then Return tItem.sFile
        Next
    End Function

    Private Sub SetUpToolTips()

        Dim tTips As New ToolTip

        tTips.SetToolTip(btnAdd, "Add a file to current project, before currently selected file")
        tTips.SetToolTip(btnRm, "Remove currently selected file from project")
        tTips.SetToolTip(btnUp, "Move currently selected file up in build priority")

    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

        ' True only when the selection is below the top item; with no selection SelectedIndex is
        ' -1 and nothing moves.
        If LBFiles.SelectedIndex - 1 > -1 Then
            ' The new position is saved before UpdateLB clears the selection, then restored so the
            ' moved file stays selected; a file at index 2 moves to index 1.
            Dim iTemp As Integer = LBFiles.SelectedIndex - 1
            fOwner.CurrentProject.MoveFile(LBFiles.SelectedIndex, LBFiles.SelectedIndex - 1)
            UpdateLB()
            LBFiles.SelectedIndex = iTemp
        End If

    End Sub

    Private Sub btnDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDn.Click
        ' The last item cannot move down, and nothing moves without a selection.
        If LBFiles.SelectedIndex > -1 And LBFiles.SelectedIndex < LBFiles.Items.Count - 1 Then
            Dim iTemp As Integer = LBFiles.SelectedIndex + 1
            fOwner.CurrentProject.MoveFile(LBFiles.SelectedIndex, LBFiles.SelectedIndex + 1)
            UpdateLB()
            LBFiles.SelectedIndex = iTemp
        End If
    End Sub

    Private Sub btnRm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRm.Click

        ' Nothing is selected after a target change, which rebuilds the list.
        If LBFiles.SelectedIndex = -1 Then Exit Sub
        'Confirm removal
        If fOwner.CurrentProject.FilesList.Item(LBFiles.SelectedIndex).Editable Then
            ' Editable files get a plain prompt and others a warning that they are project
            ' includes; in both cases only Yes removes the file.
            If MsgBox("Do you wish to remove " & fOwner.CurrentProject.FilesList.Item(LBFiles.SelectedIndex).Name & " ?", MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
                fOwner.CurrentProject.RemoveFile(LBFiles.SelectedIndex)
            End If
        Else
            If MsgBox("This is a project include are you sure you wish to remove it?", MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
                fOwner.CurrentProject.RemoveFile(LBFiles.SelectedIndex)
            End If
        End If
        UpdateLB()
        ' The list is rebuilt and the last file selected even when removal was declined; an empty
        ' list gives -1, meaning no selection.
        LBFiles.SelectedIndex = LBFiles.Items.Count - 1

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        fOwner.AddFileToProject()
        UpdateLB()
        LBFiles.SelectedIndex = LBFiles.Items.Count - 1

    End Sub

    Private Sub tbProjectName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbProjectName.TextChanged
        ' Each keystroke renames the project at once; the assignment in Load also raises this
        ' event and writes the same name back.
        fOwner.CurrentProject.Name = tbProjectName.Text
    End Sub
End Class
