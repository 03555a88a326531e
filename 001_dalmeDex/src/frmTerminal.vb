''' <summary>
''' An MDI child terminal form that talks to a serial port through the Rs232 object. Port number and
''' baud rate are kept in iComPort and iBaudRate. They are set by the constructor or the context
''' menu, and Connect reads them. Each key typed in the rich text box is written to the port.
''' Received text comes back through CommEvent and is appended to the same box. Changing a menu
''' setting runs Disconnect and then Connect, and closing the form releases the port.
''' </summary>
Public Class frmTerminal

    ''' <summary>
    ''' Each member's value is the rate itself, so it can be compared directly with iBaudRate and
    ''' passed to Open without any conversion.
    ''' </summary>
    Enum Baudrate
        BAUD1200 = 1200
        BAUD2400 = 2400
        BAUD4800 = 4800
        BAUD9600 = 9600
        BAUD19200 = 19200
        BAUD38400 = 38400
        BAUD57600 = 57600
        BAUD115200 = 115200
    End Enum

    ''' <summary>
    ''' WithEvents is what lets Serial_CommEvent attach with a Handles clause.
    ''' </summary>
    Private WithEvents Serial As New Rs232


    ''' <summary>
    ''' Becomes True only after Open and EnableEvents both succeed. cmuConnect_Click reads it to
    ''' choose between connecting and disconnecting.
    ''' </summary>
    Private isConnected As Boolean = False
    ''' <summary>
    ''' Defaults to 9600. The three-argument constructor overwrites it before Load runs.
    ''' </summary>
    Public iBaudRate As Integer = Baudrate.BAUD9600
    Public iComPort As Integer = 1

    Public Sub New(ByVal fParent As frmMain)

        MdiParent = fParent
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Both values are stored before Load, so the Connect call in the Load handler opens this port
    ''' at this rate. A rate not listed in Baudrate still opens, but SetUpMenu then checks no baud
    ''' item.
    ''' </summary>
    Public Sub New(ByVal fParent As frmMain, ByVal abaudrate As Integer, ByVal comport As Integer)

        iBaudRate = abaudrate
        iComPort = comport
        MdiParent = fParent
        InitializeComponent()
    End Sub

    Private Sub frmTerminal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These settings are made before Connect, so they are already in place when the port is
        ' opened.
        Serial.RxBufferThreshold = 1
        Serial.UseXonXoff = False
        Serial.Timeout = 100

        ' SetUpMenu runs even when Connect failed, so the menu always shows the requested
        ' settings, not what actually opened.
        Connect()
        SetUpMenu()
    End Sub

    Private Sub SetUpMenu()

        ' Port numbers outside 1 to 4 match no Case and leave every COM item unchecked.
        Select Case iComPort
            Case 1
                cmuCom_1.Checked = True
            Case 2
                cmuCom_2.Checked = True
            Case 3
                cmuCom_3.Checked = True
            Case 4
                cmuCom_4.Checked = True

        End Select

        Select Case iBaudRate
            Case Baudrate.BAUD1200
                cmuBaud_1200.Checked = True
            Case Baudrate.BAUD2400
                cmuBaud_2400.Checked = True
            Case Baudrate.BAUD4800
                cmuBaud_4800.Checked = True
            Case Baudrate.BAUD9600
                cmuBaud_9600.Checked = True
            Case Baudrate.BAUD19200
                cmuBaud_19200.Checked = True
            Case Baudrate.BAUD38400
                cmuBaud_38400.Checked = True
            Case Baudrate.BAUD57600
                cmuBaud_57600.Checked = True
            Case Baudrate.BAUD115200
                cmuBaud_115200.Checked = True

        End Select

    End Sub

#Region " Scarce "
    Private Sub timRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timRead.Tick
    End Sub

    Private Sub WriteMessage(ByVal message As String)
        rtbMainView.AppendText(message)
    End Sub
#End Region

#Region "rtbMainView"


    ''' <summary>
    ''' Marking the key handled stops the box from inserting it. A typed character only appears if
    ''' text comes back through CommEvent.
    ''' </summary>
    Private Sub rtbMainView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rtbMainView.KeyPress
        e.Handled = True

        Serial.Write(e.KeyChar)

    End Sub

    Private Sub rtbMainView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbMainView.MouseDown
        If e.Button = MouseButtons.Right Then
            ' The point is relative to rtbMainView, so the menu opens where the click happened.
            cmnuTerminal.Show(rtbMainView, New System.Drawing.Point(e.X, e.Y))
        End If

    End Sub

#End Region

#Region "Connect"

    ''' <summary>
    ''' Unlike the other overload, this one does not store its arguments in iBaudRate or iComPort. A
    ''' later menu change or reconnect goes back to the field values.
    ''' </summary>
    Public Sub Connect(ByVal BaudRate As Integer, ByVal ComPort As Integer)


        Try
            Serial.Open(ComPort, BaudRate, 8, Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 512)
            WriteStatusMessage("COM" & ComPort.ToString & " " & BaudRate.ToString)
            cmuConnect.Text = "Disconnect"


            ' Events are enabled and isConnected is set only after Open returns. If Open throws,
            ' the title shows the exception message, isConnected stays unchanged and the menu text
            ' is not updated.
            Serial.EnableEvents()
            isConnected = True

        Catch ex As Exception
            WriteStatusMessage(ex.Message)

        End Try
    End Sub

    Public Sub Connect()

        Try
            Serial.Open(iComPort, iBaudRate, 8, Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 512)
            WriteStatusMessage("COM" & iComPort.ToString & " " & iBaudRate.ToString)
            cmuConnect.Text = "Disconnect"


            Serial.EnableEvents()
            isConnected = True

        Catch ex As Exception
            WriteStatusMessage(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The status goes in the window title, e.g. COM port 1 at 9600 gives "Terminal - COM1 9600".
    ''' </summary>
    Private Sub WriteStatusMessage(ByVal message As String)
        Me.Text = "Terminal - " & message
    End Sub

    Private Sub cmuConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuConnect.Click
        If isConnected = True Then
            Disconnect()
        ElseIf isConnected = False Then
            Connect()
        End If
    End Sub

    ''' <summary>
    ''' Works whether or not the port is open. The flag, the title and the menu text are reset every
    ''' time.
    ''' </summary>
    Public Sub Disconnect()
        If Serial.IsOpen = True Then
            Serial.DisableEvents()
            Serial.Close()

        End If
        WriteStatusMessage("DISCONNECTED")
        isConnected = False
        cmuConnect.Text = "Connect"

    End Sub
    ''' <summary>
    ''' Clearing every item and then checking one makes the baud items act as a single-choice group.
    ''' </summary>
    Private Sub UncheckAllBaudrates()
        cmuBaud_1200.Checked = False
        cmuBaud_2400.Checked = False
        cmuBaud_4800.Checked = False
        cmuBaud_9600.Checked = False
        cmuBaud_19200.Checked = False
        cmuBaud_38400.Checked = False
        cmuBaud_57600.Checked = False
        cmuBaud_115200.Checked = False
    End Sub

    Private Sub cmuBaud_1200_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_1200.Click
        UncheckAllBaudrates()
        cmuBaud_1200.Checked = True
        iBaudRate = Baudrate.BAUD1200
        ' The port is closed and then reopened, so the new iBaudRate takes effect straight away.
        ' If reopening fails, the title shows the error.
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_2400_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_2400.Click
        UncheckAllBaudrates()
        cmuBaud_2400.Checked = True
        iBaudRate = Baudrate.BAUD2400
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_4800_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_4800.Click
        UncheckAllBaudrates()
        cmuBaud_4800.Checked = True
        iBaudRate = Baudrate.BAUD4800
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_9600_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_9600.Click
        UncheckAllBaudrates()
        cmuBaud_9600.Checked = True
        iBaudRate = Baudrate.BAUD9600
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_19200_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_19200.Click
        UncheckAllBaudrates()
        cmuBaud_19200.Checked = True
        iBaudRate = Baudrate.BAUD19200
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_38400_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_38400.Click
        UncheckAllBaudrates()
        cmuBaud_38400.Checked = True
        iBaudRate = Baudrate.BAUD38400
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_57600_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_57600.Click
        UncheckAllBaudrates()
        cmuBaud_57600.Checked = True
        iBaudRate = Baudrate.BAUD57600
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuBaud_115200_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuBaud_115200.Click
        UncheckAllBaudrates()
        cmuBaud_115200.Checked = True
        iBaudRate = Baudrate.BAUD115200
        Disconnect()
        Connect()
    End Sub

    ''' <summary>
    ''' Same single-choice pattern as UncheckAllBaudrates, used for the COM items.
    ''' </summary>
    Private Sub UncheckAllComports()
        cmuCom_1.Checked = False
        cmuCom_2.Checked = False
        cmuCom_3.Checked = False
        cmuCom_4.Checked = False
    End Sub


    Private Sub cmuCom_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuCom_1.Click
        UncheckAllComports()
        cmuCom_1.Checked = True
        iComPort = 1
        ' Reopens on the newly chosen port. A port that cannot be opened leaves the form
        ' disconnected.
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuCom_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuCom_2.Click
        UncheckAllComports()
        cmuCom_2.Checked = True
        iComPort = 2
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuCom_3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuCom_3.Click
        UncheckAllComports()
        cmuCom_3.Checked = True
        iComPort = 3
        Disconnect()
        Connect()
    End Sub

    Private Sub cmuCom_4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmuCom_4.Click
        UncheckAllComports()
        cmuCom_4.Checked = True
        iComPort = 4
        Disconnect()
        Connect()
    End Sub
#End Region

#Region "Commands"

    Private Sub mnuClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        ' Clears everything received so far. The port is not touched.
        rtbMainView.Text = Nothing


    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        ' An empty selection copies nothing. The True argument keeps the text on the clipboard
        ' after the application exits.
        If rtbMainView.SelectedText <> "" Then
            Clipboard.SetDataObject(rtbMainView.SelectedText, True)
        End If
    End Sub
#End Region

#Region "Serial"

    Private Sub Serial_CommEvent(ByVal Source As Rs232, ByVal Mask As Rs232.EventMasks) Handles Serial.CommEvent
        ' Mask must equal RxChar exactly. Any other value is ignored.
        If Mask = Rs232.EventMasks.RxChar Then
            ' Received text is appended at the end of the box, never at the caret.
            WriteMessage(Serial.InputStreamString)
        End If
    End Sub

#End Region

#Region "Form Control"

    Private Sub frmTerminal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Events are disabled before Close, the same order Disconnect uses.
        If Serial.IsOpen = True Then
            Serial.DisableEvents()
            Serial.Close()
        End If

    End Sub
#End Region

End Class
