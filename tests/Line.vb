Imports System.Diagnostics
Imports System.Text

''' <summary>
''' A serial line for a test: socat puts a program (the board stand-in, or any command) behind a
''' pseudo-terminal, whose path is the COM setting the programs read.
''' </summary>
Public Class Line
    Implements IDisposable
    Public ReadOnly PortFile As String = Path.Combine(Path.GetTempPath(), "hc12-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly FlashFile As String = PortFile & ".flash"
    Private ReadOnly Socat As Process

    Public Shared ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>The board stand-in, writing its flash image to FlashFile.</summary>
    Public Shared Function Board() As Line
        Return New Line("EXEC:""mono " & Path.Combine(Here, "Board.exe") & " " & "{flash}""")
    End Function

    Public Sub New(ByVal Peer As String)
        Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & PortFile & " " & Peer.Replace("{flash}", FlashFile)) With {.UseShellExecute = False})
        Dim Deadline As Date = Now.AddSeconds(10)
        While Not IO.File.Exists(PortFile) AndAlso Now < Deadline
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Waits until the board has written a flash image that passes Check.</summary>
    Public Function Flash(ByVal Check As Func(Of Byte(), Boolean)) As Byte()
        Dim Deadline As Date = Now.AddSeconds(10)
        Dim Image As Byte() = Nothing
        Do
            Threading.Thread.Sleep(200)
            Try
                Image = IO.File.ReadAllBytes(FlashFile)
                If Check(Image) Then Return Image
            Catch ex As IOException
            End Try
        Loop While Now < Deadline
        Return Image
    End Function

    ''' <summary>Starts an exe of the tool set under Mono with this line as COM1.</summary>
    Public Function Run(ByVal Exe As String, ByVal Arguments As String) As Process
        Dim Info As New ProcessStartInfo("mono", Path.Combine(Here, Exe) & " " & Arguments)
        Info.UseShellExecute = False
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Info.EnvironmentVariables("COM1") = PortFile
        Return Process.Start(Info)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Socat.Kill()
            Socat.WaitForExit(2000)
        Catch
        End Try
        IO.File.Delete(FlashFile)
    End Sub

    ''' <summary>An S-record line of the given type ("S1" or "S2") with its checksum.</summary>
    Public Shared Function Record(ByVal Type As String, ByVal Address As Integer, ByVal Data As Byte()) As String
        Dim Body As New List(Of Byte)
        Dim AddressBytes As Integer = If(Type = "S1", 2, 3)
        Body.Add(CByte(AddressBytes + Data.Length + 1))
        For i As Integer = AddressBytes - 1 To 0 Step -1
            Body.Add(CByte((Address >> (8 * i)) And &HFF))
        Next
        Body.AddRange(Data)
        Body.Add(CByte(Not Body.Sum(Function(b) CInt(b)) And &HFF))
        Return Type & String.Concat(Body.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>Runs an X tool (xdotool) and returns what it printed.</summary>
    Public Shared Function X(ByVal Arguments As String) As String
        Dim Tool As Process = Process.Start(New ProcessStartInfo("xdotool", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Text As String = Tool.StandardOutput.ReadToEnd()
        Tool.WaitForExit()
        Return Text
    End Function
End Class
