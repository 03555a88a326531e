' Dialog that creates a project file at the path given to the constructor, built from a template
' chosen in cbTarget. On load it lists the .nct files in the application's templates folder and
' proposes the file's name as the project name. Choosing a template shows that template's
' description. OK copies the template's settings, drops the description, writes the project name
' and saves to the new path. It then has the owner form open the project and redraw its tree.
Partial Public Class frmNewProject

    Public Sub New(ByVal fOwner As frmMain, ByVal sNewProjectName As String)
        MyBase.New()
        Owner = fOwner
        frmOwner = fOwner
        NewProjectName = sNewProjectName
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private NewProjectName As String
    Private frmOwner As frmMain

    Private Sub PopulateTargetCB()
        Dim di As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "templates\")
        Dim fi As IO.FileInfo
        Dim aryFi As IO.FileInfo() = New IO.FileInfo(di.GetFiles.Length) {}
        aryFi = di.GetFiles
        For Each fi In aryFi
            If fi.Extension = ".nct" Then
                ' The four-character ".nct" is dropped here and appended again whenever the item
                ' is turned back into a file path.
                cbTarget.Items.Add(fi.Name.Substring(0, fi.Name.Length - 4))
            End If
        Next
        ' Setting index 0 fires SelectedIndexChanged, which loads the first template's
        ' description. With no template the list stays empty.
        If cbTarget.Items.Count > 0 Then cbTarget.SelectedIndex = 0
    End Sub

    Private Sub frmNewProject_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateTargetCB()
        ' Keeps the text after the last backslash minus its last four characters, so
        ' "c:\work\robot.xyz" gives "robot"; with no backslash the whole string is used.
        tbProjectName.Text = Strings.Left(NewProjectName.Substring(InStrRev(NewProjectName, "\")), Len(NewProjectName.Substring(InStrRev(NewProjectName, "\"))) - 4)
    End Sub


    Private Sub cbTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTarget.SelectedIndexChanged
        Dim aKey As New IniKey("desc", "project", IniKey.KeyTypeEnum.KeyString)
        Dim inif As New IniFileHandler
        inif.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "templates\" & cbTarget.SelectedItem & ".nct")
        lblTargetDesc.Text = inif.GetKey(aKey)
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim aKey As New IniKey("desc", "project", IniKey.KeyTypeEnum.KeyString)
        Dim aKey2 As New IniKey("projectname", "project", IniKey.KeyTypeEnum.KeyString)
        Dim inif As New IniFileHandler
        inif.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "templates\" & cbTarget.SelectedItem & ".nct")
        inif.DelKey(aKey)
        aKey2.Value = tbProjectName.Text
        inif.SetKey(aKey2)
        ' The file must be on disk before OpenProject, which receives only the path.
        inif.SaveIniFile(NewProjectName)
        frmOwner.CurrentProject.OpenProject(NewProjectName)
        frmOwner.DisplayProjectTree()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
