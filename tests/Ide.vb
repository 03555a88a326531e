Imports System.Windows.Forms
Imports dalmeDex

''' <summary>Starts the IDE in the test process and types into its editors.</summary>
Public Module Ide
    ''' <summary>
    ''' The IDE joins its folder and file names without a separator, as a program's own base
    ''' directory allows; the test domain's base directory lacks the trailing one, so it is added.
    ''' </summary>
    Sub New()
        Dim Setup As AppDomainSetup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
        If Not Setup.ApplicationBase.EndsWith("/") Then Setup.ApplicationBase &= "/"
    End Sub

    Public Function Start(ByVal ParamArray Args() As String) As frmMain
        Dim Main As New frmMain(Args)
        Main.Show()
        Line.X("windowfocus " & Main.Handle.ToInt64())
        Ui.Pump(2000, Function() Form.ActiveForm Is Main)
        Return Main
    End Function

    Public Function Editor(ByVal Main As frmMain) As frmEdit
        Return CType(Main.ActiveMdiChild, frmEdit)
    End Function

    ''' <summary>A new untitled editor holding Text, typed key by key.</summary>
    Public Function NewEditor(ByVal Main As frmMain, ByVal Text As String) As frmEdit
        Main.ExecuteAppAction(frmMain.AppAction.NewFile)
        Ui.Pump(100)
        TypeText(Editor(Main), Text)
        Return Editor(Main)
    End Function

    Public Sub TypeText(ByVal Edit As frmEdit, ByVal Text As String)
        For Each c As Char In Text.Replace(vbCrLf, vbLf)
            Ui.Press(Edit.seMain, If(c = vbLf, ChrW(13), c))
        Next
    End Sub

    ''' <summary>The items of the member list popup, when it is shown.</summary>
    Public Function MemberList(ByVal Edit As frmEdit) As String()
        Dim Popup As ListBox = Edit.Controls.OfType(Of ListBox)().FirstOrDefault()
        If Popup Is Nothing OrElse Not Popup.Visible Then Return New String() {}
        Return Popup.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    Public Function TempFile(ByVal Name As String, ByVal Text As String) As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim Full As String = Path.Combine(Folder, Name)
        IO.File.WriteAllText(Full, Text)
        Return Full
    End Function
End Module
