''' <summary>
''' Registration dialog that gathers a serial number in four five-character boxes plus an
''' eight-character activation code, and stores both in the registration section of an INI file
''' under the bin folder. On load it runs a helper program that writes a machine key to a data file,
''' shows that key, and refills the boxes from any serial and code already saved. The key-press
''' handlers move typing from one box to the next, so the serial can be typed in one go, and OK
''' saves only when every field has its exact length.
''' </summary>
Public Class frmRegister

    Public Sub New(ByVal frmOwner As frmMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Owner = frmOwner
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub lblDash1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDash1.Click

    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Control keys such as Backspace are let through, so a full box can still be edited.
        If Char.IsControl(e.KeyChar) = False Then
            ' Once the box holds five characters, the typed character is suppressed here and
            ' appended to the next box. The caret is moved to its end and focus follows, so later
            ' keys go straight into that box.
            If TextBox1.Text.Length >= 5 Then
                e.Handled = True
                TextBox2.Text = TextBox2.Text & e.KeyChar
                TextBox2.SelectionStart = TextBox2.TextLength

                TextBox2.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If Char.IsControl(e.KeyChar) = False Then
            If TextBox2.Text.Length >= 5 Then
                e.Handled = True
                TextBox3.Text = TextBox3.Text & e.KeyChar
                TextBox3.SelectionStart = TextBox3.TextLength
                TextBox3.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If Char.IsControl(e.KeyChar) = False Then
            If TextBox3.Text.Length >= 5 Then
                e.Handled = True
                TextBox4.Text = TextBox4.Text & e.KeyChar
                TextBox4.SelectionStart = TextBox4.TextLength
                TextBox4.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        ' The last box has no next box, so characters beyond the fifth are simply dropped.
        If TextBox4.Text.Length >= 5 Then
            If Char.IsControl(e.KeyChar) = False Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' With the Wait argument set to True, Shell returns only after the hidden helper
            ' exits, so its output file exists before it is read below. The separator replacement
            ' applies only to this command string.
            Shell((AppDomain.CurrentDomain.BaseDirectory & "\bin\68hc12.exe uniquecomputerkey").Replace("\"c, IO.Path.DirectorySeparatorChar), AppWinStyle.Hide, True)

            With New IO.StreamReader(AppDomain.CurrentDomain.BaseDirectory & "\bin\nqbasic12.dat")
                txtPcKey.Text = .ReadLine
                .Close()
            End With

            Dim sActCode As String
            'read activation code
            Dim ifh As IniFileHandler

            ifh = New IniFileHandler
            ifh.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "\bin\68HC12.ini")
            txtAct.Text = ifh.GetKey(New IniKey("key", "registration", IniKey.KeyTypeEnum.KeyString))
            sActCode = ifh.GetKey(New IniKey("serialno", "registration", IniKey.KeyTypeEnum.KeyString))
            ' A saved serial splits into four groups of five joined by dashes. For example,
            ' "ABCDE-FGHIJ-KLMNO-PQRST" puts ABCDE, FGHIJ, KLMNO and PQRST into the boxes from
            ' offsets 0, 6, 12 and 18. Any other length leaves the boxes empty.
            If sActCode.Length = 23 Then
                TextBox1.Text = sActCode.Substring(0, 5)
                TextBox2.Text = sActCode.Substring(6, 5)
                TextBox3.Text = sActCode.Substring(12, 5)
                TextBox4.Text = sActCode.Substring(18, 5)
            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The lengths match what the key-press handlers allow. The serial boxes are capped at five
        ' characters and the code must be exactly eight.
        If TextBox1.Text.Length = 5 And TextBox2.Text.Length = 5 And TextBox3.Text.Length = 5 And TextBox4.Text.Length = 5 And txtAct.Text.Length = 8 Then
            Dim ifh As New IniFileHandler

            ifh.LoadIniFile(AppDomain.CurrentDomain.BaseDirectory & "\bin\68HC12.ini")
            ifh.SetKey(New IniKey("key", "registration", IniKey.KeyTypeEnum.KeyString, txtAct.Text))
            'write activation serial number
            ifh.SetKey(New IniKey("serialno", "registration", IniKey.KeyTypeEnum.KeyString, UCase(TextBox1.Text) & "-" & UCase(TextBox2.Text) & "-" & UCase(TextBox3.Text) & "-" & UCase(TextBox4.Text)))

            ifh.SaveIniFile(AppDomain.CurrentDomain.BaseDirectory & "\bin\68HC12.ini")
            ' Setting DialogResult closes the modal form and reports OK to the caller.
            DialogResult = DialogResult.OK
        Else
            MsgBox("Not all registration data was provided")
        End If
    End Sub

    Private Sub lblActWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblActWeb.LinkClicked
        Shell("explorer http://activation.example/nqbasic/reg/")
    End Sub

    Private Sub frmRegister_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Taking focus back whenever it is lost keeps this dialog in front of other windows.
        Me.Focus()
    End Sub
End Class
