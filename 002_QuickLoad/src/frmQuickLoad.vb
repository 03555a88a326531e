' Drives a one-shot download of an S2 file to a target through SerMon, set up entirely by
' command-line arguments. When the form loads, it parses the arguments, and StartLoad then polls
' until SerMon.Init succeeds, calls EraseAll, and runs either the linear or the banked loader.
' Both loaders walk the 1 MB image in 256-byte blocks and skip blocks that are all &HFF. They send
' the page number to address &H30 only when it changes, and write each block into the window that
' starts at &H8000. In silent mode the program exits after loading; otherwise it waits for the
' Done button.
Imports System
Imports System.threading
Public Class frmQuickLoad

    Dim SerMonInt As New SerMon
    Dim args() As String
    Dim comport As Integer
    ''' <summary>
    ''' Set by -b, and selects FloadS2B instead of FloadS2.
    ''' </summary>
    Dim banked As Boolean = False
    Dim Filename As String
    ''' <summary>
    ''' Set by -s, and makes StartLoad end the program right after loading instead of showing
    ''' btnDone.
    ''' </summary>
    Dim silent As Boolean = False

    Sub New(ByVal args() As String)
        MyBase.New()

        Me.args = args

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Function FloadS2(ByVal Filename As String)
        Dim ByteCount, PageCount As Integer
        Dim CPage As Byte
        Dim I, J As Integer
        Dim ReturnValue As String
        Dim CData(128) As Byte
        Dim LoadStart As Boolean
        Dim S2 As New LinearS2

        'generic
        ProgressBar1.Maximum = 1024
        lblStatus.Text = "Loading S2"
        lblStatus.Refresh()
        LoadStart = True
        ReturnValue = ""
        Try
            Dim Elapsed As System.TimeSpan
            Dim Current As LinearS2.WordBlockType
            Dim StartTime As Date

            S2.LoadS2(Filename)

            StartTime = Now
            ' CPage caches the last page sent, so WriteByte is issued only when the page changes;
            ' it starts from the value ReadByte returns for &H30.
            CPage = SerMonInt.ReadByte(&H30)
            For I = 0 To 1024 * 1024 - 1 Step 256
                Current = S2.GetWordBlock(I)
                ' The 4096 blocks advance the progress bar once every fourth block, which gives
                ' 1024 steps to match Maximum.
                If I Mod 1024 = 0 Then
                    lblStatus.Text = "Loading Linear " & Hex(I)
                    ProgressBar1.Increment(1)
                    lblStatus.Refresh()
                End If
                If Current.Programmable Then
                    PageCount = PageCount + 128
                    If Current.PPage <> CPage Then
                        SerMonInt.WriteByte(&H30, Current.PPage)
                        CPage = Current.PPage
                    End If

                    ' The last block, &HFFF00, sends only its upper 128 bytes, to StartAddress
                    ' &H3F00 + &HC000 + &H80 = &HFF80.
                    If I = 1024 * 1024 - 256 Then
                        For J = 128 To 255
                            CData(J - 128) = Current.Data(J)
                        Next
                        SerMonInt.WriteBlock(Current.StartAddress + 49152 + 128, 127, CData)
                    Else
                        ' The offset is shifted into the &H8000 window, so block &H7C100 becomes
                        ' page &H1F at address &H8100.
                        SerMonInt.WriteBlock(Current.StartAddress + 32768, CShort(Current.ByteCount), Current.Data)
                    End If
                End If
            Next
            Elapsed = Now.Subtract(StartTime)
            ReturnValue = "Loaded okay"
            lblStatus.Text = ReturnValue
        Catch e As Exception
            MsgBox(e.Message)
        Finally
        End Try
        Return (ReturnValue)
    End Function
    ''' <summary>
    ''' Performs the same block walk and writes as FloadS2, but takes its blocks from BankedS2
    ''' instead of LinearS2.
    ''' </summary>
    Private Function FloadS2B(ByVal Filename As String)
        Dim ByteCount, PageCount As Integer
        Dim CPage As Byte
        Dim I, J As Integer
        Dim ReturnValue, S2Line As String
        Dim CData(128) As Byte
        Dim LoadStart As Boolean
        Dim S2 As New BankedS2
        S2Line = vbCr + vbLf
        'generic
        ProgressBar1.Maximum = 1024
        lblStatus.Text = "Loading S2"
        lblStatus.Refresh()
        LoadStart = True
        ReturnValue = ""
        Try
            Dim Elapsed As System.TimeSpan
            Dim Current As BankedS2.WordBlockType
            Dim StartTime As Date

            S2.LoadS2(Filename)
            StartTime = Now
            CPage = SerMonInt.ReadByte(&H30)
            For I = 0 To 1024 * 1024 - 1 Step 256
                Current = S2.GetWordBlock(I)

                If I Mod 1024 = 0 Then
                    lblStatus.Text = "Loading Banked " & Hex(I)
                    ProgressBar1.Increment(1)
                    lblStatus.Refresh()
                End If
                If Current.Programmable Then
                    PageCount = PageCount + 128
                    If Current.PPage <> CPage Then
                        SerMonInt.WriteByte(&H30, Current.PPage)
                        CPage = Current.PPage
                    End If

                    If I = 1024 * 1024 - 256 Then
                        For J = 128 To 255
                            CData(J - 128) = Current.Data(J)
                        Next
                        SerMonInt.WriteBlock(Current.StartAddress + 49152 + 128, 127, CData)
                    Else
                        SerMonInt.WriteBlock(Current.StartAddress + 32768, CShort(Current.ByteCount), Current.Data)
                    End If
                End If
            Next
            Elapsed = Now.Subtract(StartTime)
            ReturnValue = "Loaded okay"
            lblStatus.Text = ReturnValue
        Catch e As Exception
            MsgBox(e.Message)
        Finally
        End Try
        Return (ReturnValue)
    End Function
    Private Sub StartLoad()
        Try
            ' EraseAll runs only after Init succeeds, and always before either loader writes
            ' anything.
            If Poll() Then
                lblStatus.Text = "Erasing Flash..."
                Me.Refresh()
                SerMonInt.EraseAll()
                If banked Then
                    FloadS2B(Filename)
                Else
                    FloadS2(Filename)
                End If
                If Not silent Then
                    btnDone.Visible = True
                    btnDone.Focus()
                Else : End
                End If
            Else
                ' Poll returns False only after the user presses OK, so this recursion repeats
                ' until Init succeeds or the user presses Cancel, which ends the program.
                StartLoad()
            End If
        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Sub
    ''' <summary>
    ''' True only when Init returns without an exception. A timeout, or any other error with its
    ''' message, prompts the user: Cancel ends the program and OK lets StartLoad retry.
    ''' </summary>
    Private Function Poll() As Boolean
        Poll = True
        Try
            SerMonInt.Init(comport)
        Catch Timeout As IOTimeoutException
            If MsgBox("Please place the target in load mode and press reset", vbOKCancel, "QuickLoad") = vbCancel Then End
            Poll = False
        Catch e As Exception
            If MsgBox(e.Message, vbOKCancel, "QuickLoad") = vbCancel Then End
            Poll = False
        Finally
        End Try
    End Function

    Private Sub frmQuickLoad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no arguments there is no file name or port, so the program ends at once.
        If args Is Nothing Then End
        For Each Param As String In args
            If Trim(Param).StartsWith("-c") Then
                Try
                    ' "-c3" gives port 3, and a suffix that is not a number ends the program.
                    comport = Integer.Parse(Trim(Param).Substring(2))
                Catch
                    MsgBox("Not a valid comport number, Exiting", MsgBoxStyle.Critical, "QuickLoad")
                    End
                End Try
            ElseIf Trim(Param).StartsWith("-b") Then
                banked = True
            ElseIf Trim(Param).StartsWith("-s") Then
                silent = True
            ElseIf Trim(Param).StartsWith("-p") Then
                Try
                    ' "-p100:200" places the form at Left 100, Top 200; the text between "-p" and
                    ' the colon is the left coordinate.
                    Me.Left = Integer.Parse(Trim(Param).Substring(2, Trim(Param).IndexOf(":"c) - 2))
                    Me.Top = Integer.Parse(Trim(Param).Substring(Trim(Param).IndexOf(":"c) + 1))
                Catch
                    MsgBox("Not valid coordinates, Exiting", MsgBoxStyle.Critical, "QuickLoad")
                End Try
            Else
                ' Any argument without a recognised prefix is taken as the file name, and if there
                ' are several, the last one wins.
                Filename = Trim(Param)
            End If
        Next
        Me.Refresh()
        StartLoad()
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        End
    End Sub
End Class
