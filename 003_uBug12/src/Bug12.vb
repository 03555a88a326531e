' Implements the main console window: the user types commands into an input box, each command is
' sent upper-cased to the shared CLI object, and its reply is appended to the display box. Entered
' commands are kept in a 256-slot ring that the Up and Down keys walk through. After each command
' the status bar is refreshed from the CLI object's port and monitor state. Menu items add load,
' help, save and about actions, and they also append their output to the display.
Option Strict On
Partial Public Class Bug12
    Public Shared Par As CLI
    ''' <summary>
    ''' Ring of past commands; indexes wrap at 256, so only slots 0 to 255 are ever used, and unused
    ''' slots count as empty.
    ''' </summary>
    Dim strCMDRing(256) As String
    ''' <summary>
    ''' Browsing cursor into the ring, moved by Up and Down and reset to the next free slot after
    ''' each command.
    ''' </summary>
    Dim intCMDIndex As Integer 'intCMDIndex = 0
    ''' <summary>
    ''' Next slot to write in the ring; once it wraps, the oldest commands are overwritten.
    ''' </summary>
    Dim lastIndex As Integer 'LastIndex=0
    Dim com As Integer
    ''' <summary>
    ''' Set when a recalled command is shown, so one Down past the newest entry clears the input
    ''' box.
    ''' </summary>
    Dim OneDown As Boolean '0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Par = New CLI(Me)

    End Sub

    Private Sub txtInterface_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInterface.KeyPress
        ' Enter is swallowed here so the box gets no newline; blank input is ignored and is not
        ' stored.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            If Trim(Me.txtInterface.Text) <> "" Then
                strCMDRing(lastIndex) = Me.txtInterface.Text
                lastIndex = lastIndex + 1
                If lastIndex = 256 Then lastIndex = 0
                intCMDIndex = lastIndex - 1
                Dim temp As String = Me.txtInterface.Text
                Me.txtInterface.Text = ""
                txtInterface.Refresh()
                Me.txtDisplay.AppendText(">" & temp & vbCrLf)
                Me.txtDisplay.AppendText(Par.Command(temp.ToUpper))
                Me.txtDisplay.Focus()
                Me.txtInterface.Focus()
                ' The COM panel is only rewritten when the port number reported by the CLI object
                ' changes.
                If com <> Par.ComPort Then
                    com = Par.ComPort
                    Me.Status.Panels(2).Text = "COM" & Str(com)
                End If
                intCMDIndex = lastIndex
                Me.Status.Panels(0).Text = Par.SerMonInt.MonitorStatusDisc()
                Me.Status.Panels(1).Text = Par.SerMonInt.ErrorCodeDisc()
            End If
        End If
    End Sub

    Private Sub Bug12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        intCMDIndex = 0
        lastIndex = 0
    End Sub

    Private Sub txtInterface_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInterface.KeyDown
        ' For example, after "A" and "B" are stored in slots 0 and 1, the cursor is 2. Up shows B,
        ' then A, then finds slot 255 empty and steps back to 0.
        If e.KeyCode = Keys.Up Then
            e.Handled = True
            intCMDIndex = intCMDIndex - 1
            If intCMDIndex = -1 Then intCMDIndex = 255
            If strCMDRing(intCMDIndex) <> "" Then
                Me.txtInterface.Text = strCMDRing(intCMDIndex)
                OneDown = True
            Else
                ' Undo the step so the cursor stays on the oldest stored command.
                intCMDIndex = intCMDIndex + 1
                If intCMDIndex = 256 Then intCMDIndex = 0
            End If
        End If
        If e.KeyCode = Keys.Down Then
            e.Handled = True
            intCMDIndex = intCMDIndex + 1
            If intCMDIndex = 256 Then intCMDIndex = 0
            If strCMDRing(intCMDIndex) <> "" Then
                Me.txtInterface.Text = strCMDRing(intCMDIndex)
                OneDown = True
            Else
                ' Continuing the example, Down from B reaches empty slot 2. The first time, the
                ' box is cleared and the cursor stays at 2; the +1 and -1 cancel out. Later, the
                ' -1 steps back to 2.
                If OneDown = True Then
                    OneDown = False
                    Me.txtInterface.Text = ""
                    intCMDIndex = intCMDIndex + 1
                End If
                intCMDIndex = intCMDIndex - 1
                If intCMDIndex = -1 Then intCMDIndex = 255
            End If
        End If
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        End
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Me.txtDisplay.AppendText(Par.FLoad2())
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Me.txtDisplay.AppendText(Par.FLoad())
    End Sub

    Private Sub Bug12_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        End
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Shell("explorer.exe http://www.vendor.example", AppWinStyle.MinimizedFocus, False, -1)
    End Sub

    Private Sub Status_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles Status.PanelClick

    End Sub

    ''' <summary>
    ''' Keys typed in the display are redirected into the input box, which keeps the display
    ''' read-only.
    ''' </summary>
    Private Sub txtDisplay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDisplay.KeyPress
        e.Handled = True
        txtInterface.AppendText(e.KeyChar)
        txtInterface.Focus()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Dim About As New frmAbout
        About.Show()
    End Sub

    Private Sub txtDisplay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDisplay.TextChanged

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim Dialog As New SaveFileDialog
        Dialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        ' The display is written out as plain text, so any formatting is dropped.
        If Dialog.ShowDialog(Me) = DialogResult.OK Then txtDisplay.SaveFile(Dialog.FileName, RichTextBoxStreamType.PlainText)
    End Sub

    Private Sub mnuCmdLst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdLst.Click
        Me.txtDisplay.AppendText(Par.Help())
    End Sub

End Class
