' Stand-in for the Rs232 serial-port class that SerMon, frmTerminal, frmOptions and frmQuickLoad
' call; no package serves it. Port N is the file named by the environment variable COM<N> (for
' example a pseudo-terminal made by socat): a background thread reads it into a buffer that Read
' takes from, and CommEvent reports what arrives while events are enabled.
Imports System.Collections.Generic
Imports System.IO
Imports System.Threading

Public Class IOTimeoutException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class Rs232
    Public Enum DataParity
        Parity_None = 0
        Parity_Odd
        Parity_Even
        Parity_Mark
    End Enum
    Public Enum DataStopBit
        StopBit_1 = 1
        StopBit_2
    End Enum
    <Flags()> Public Enum EventMasks
        RxChar = &H1
        RXFlag = &H2
        TxBufferEmpty = &H4
    End Enum

    ''' <summary>
    ''' This stub only ever raises RxChar, and only while events are enabled. RXFlag and
    ''' TxBufferEmpty are never reported, although they are in the mask, unlike a real port, whose
    ''' event mask can report those kinds as well.
    ''' </summary>
    Public Event CommEvent(ByVal Source As Rs232, ByVal Mask As EventMasks)

    Public Port As Integer = 1
    Public BaudRate As Integer = 9600
    Public DataBit As Integer = 8
    Public StopBit As DataStopBit = DataStopBit.StopBit_1
    Public Parity As DataParity = DataParity.Parity_None
    Public Timeout As Integer = 500
    Public UseXonXoff As Boolean
    Public RxBufferThreshold As Integer = 1

    ' One reader a file while any Rs232 of the process holds it open; the last Close stops it, so
    ' that another program on the same port then gets what arrives.
    Private Class Line
        Public Name As String
        Public Received As New List(Of Byte)
        Public Output As FileStream
        Public Input As FileStream
        Public Reader As Thread
        Public Owner As Rs232
        Public Owners As Integer
    End Class
    Private Shared Lines As New Dictionary(Of String, Line)

    Private mLine As Line
    Private mInput As Byte() = New Byte() {}
    Private mEvents As Boolean
    Private mContext As SynchronizationContext

    Private Shared Function PortFile(ByVal Port As Integer) As String
        Return Environment.GetEnvironmentVariable("COM" & Port)
    End Function

    Public Function IsPortAvailable(ByVal Port As Integer) As Boolean
        Dim Name As String = PortFile(Port)
        Return Name <> "" AndAlso IO.File.Exists(Name)
    End Function

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return mLine IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only Port is used to open the line here: the baud rate, data bits, parity and stop bits are
    ''' just stored, and BufferSize is ignored. A real serial port class applies these settings to
    ''' the port it opens.
    ''' </summary>
    Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBit As Integer, ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
        Me.Port = Port
        Me.BaudRate = BaudRate
        Me.DataBit = DataBit
        Me.Parity = Parity
        Me.StopBit = StopBit
        Open()
    End Sub

    Public Sub Open()
        If Not IsPortAvailable(Port) Then Throw New ApplicationException("COM" & Port & " is not available")
        Dim Name As String = Path.GetFullPath(PortFile(Port))
        SyncLock Lines
            If Not Lines.ContainsKey(Name) Then
                Dim NewLine As New Line With {.Name = Name}
                NewLine.Output = New FileStream(Name, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
                NewLine.Input = New FileStream(Name, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
                NewLine.Reader = New Thread(Sub() ReadLine(NewLine))
                NewLine.Reader.IsBackground = True
                NewLine.Reader.Start()
                Lines(Name) = NewLine
            End If
            mLine = Lines(Name)
            mLine.Owner = Me
            mLine.Owners += 1
        End SyncLock
    End Sub

    Private Shared Sub ReadLine(ByVal Target As Line)
        Dim Buffer(4095) As Byte
        Dim Count As Integer
        Do
            Try
                Count = Target.Input.Read(Buffer, 0, Buffer.Length)
            Catch
                Count = 0
            End Try
            If Count <= 0 Then Exit Do
            Dim Owner As Rs232
            SyncLock Target
                For i As Integer = 0 To Count - 1
                    Target.Received.Add(Buffer(i))
                Next
                Monitor.PulseAll(Target)
                Owner = Target.Owner
            End SyncLock
            If Owner IsNot Nothing Then Owner.Arrived()
        Loop
    End Sub

    Private Sub Arrived()
        If Not mEvents OrElse mLine Is Nothing Then Return
        If mContext IsNot Nothing Then
            mContext.Post(Sub(State) RaiseReceived(), Nothing)
        Else
            RaiseReceived()
        End If
    End Sub

    Private Sub RaiseReceived()
        If mLine Is Nothing Then Return
        SyncLock mLine
            If mLine.Received.Count < RxBufferThreshold Then Return
            mInput = mLine.Received.ToArray()
            mLine.Received.Clear()
        End SyncLock
        RaiseEvent CommEvent(Me, EventMasks.RxChar)
    End Sub

    Public Sub Close()
        If mLine Is Nothing Then Return
        SyncLock Lines
            SyncLock mLine
                If mLine.Owner Is Me Then mLine.Owner = Nothing
            End SyncLock
            mLine.Owners -= 1
            If mLine.Owners = 0 Then
                ' Only an abort ends a read that waits on the file.
                Lines.Remove(mLine.Name)
                mLine.Reader.Abort()
                mLine.Reader.Join(1000)
                mLine.Input.Close()
                mLine.Output.Close()
            End If
        End SyncLock
        mLine = Nothing
        mEvents = False
    End Sub

    Public Sub ClearInputBuffer()
        CheckOpen()
        SyncLock mLine
            mLine.Received.Clear()
        End SyncLock
    End Sub

    Public Sub Write(ByVal Buffer As Byte())
        CheckOpen()
        mLine.Output.Write(Buffer, 0, Buffer.Length)
        mLine.Output.Flush()
    End Sub

    Public Sub Write(ByVal Buffer As String)
        Write(System.Text.Encoding.GetEncoding(28591).GetBytes(Buffer))
    End Sub

    ''' <summary>
    ''' Waits up to Timeout ms for Bytes bytes, which then stand in InputStream.
    ''' </summary>
    Public Function Read(ByVal Bytes As Integer) As Integer
        CheckOpen()
        Dim Deadline As Date = Now.AddMilliseconds(Timeout)
        SyncLock mLine
            While mLine.Received.Count < Bytes
                Dim Left As Integer = CInt(Deadline.Subtract(Now).TotalMilliseconds)
                If Left <= 0 OrElse Not Monitor.Wait(mLine, Left) Then
                    If mLine.Received.Count < Bytes Then Throw New IOTimeoutException("Read Timeout")
                End If
            End While
            mInput = mLine.Received.GetRange(0, Bytes).ToArray()
            mLine.Received.RemoveRange(0, Bytes)
        End SyncLock
        Return Bytes
    End Function

    Public ReadOnly Property InputStream() As Byte()
        Get
            Return mInput
        End Get
    End Property

    Public ReadOnly Property InputStreamString() As String
        Get
            Return System.Text.Encoding.GetEncoding(28591).GetString(mInput)
        End Get
    End Property

    Public Sub EnableEvents()
        CheckOpen()
        mContext = SynchronizationContext.Current
        mEvents = True
        Arrived()
    End Sub

    Public Sub DisableEvents()
        mEvents = False
    End Sub

    Private Sub CheckOpen()
        If mLine Is Nothing Then Throw New ApplicationException("Port is not open")
    End Sub
End Class
