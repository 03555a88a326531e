' Stand-in for the HC12 board and its serial monitor (a device, not rebuilt): reads monitor
' commands on standard input and answers on standard output byte for byte as SerMon reads them,
' over a 64 KB address space with 1 MB of paged flash (PPAGE at &H30 selects the page seen at
' &H8000-&HBFFF; page &H3E is fixed at &H4000, page &H3F at &HC000). With a file named as its first
' argument it writes the flash image there when the flash has changed and the line is quiet, and
' when its input ends.
Imports System.IO
Imports System.Threading

Module Board
    Const NE As Byte = &HE0, CNR As Byte = &HE1, CNAR As Byte = &HE2, BWANM As Byte = &HE5
    Const MA As Byte = &H0, UPR As Byte = &H1, UPH As Byte = &H2, TUP As Byte = &H4, CRE As Byte = &H8
    Const GT As Byte = &H3E
    Const DeviceID As Integer = &H400

    Dim Ram(65535) As Byte
    Dim Flash(1024 * 1024 - 1) As Byte
    Dim Regs(4) As Integer  'SP, PC, IY, IX, D
    Dim CCR As Byte = &HD0
    Dim Status As Byte = MA
    Dim InReset As Boolean
    Dim NextAddress As Integer
    Dim Input As Stream
    Dim Output As Stream
    Dim DumpFile As String
    Dim Dirty As Boolean
    Dim LastChange As Date

    Function Main(ByVal args() As String) As Integer
        Input = Console.OpenStandardInput()
        Output = Console.OpenStandardOutput()
        EraseFlash()
        If args.Length > 0 Then
            DumpFile = args(0)
            Dim Writer As New Thread(AddressOf DumpWhenQuiet)
            Writer.IsBackground = True
            Writer.Start()
        End If
        Dim Command As Integer = Input.ReadByte()
        While Command >= 0
            Try
                SyncLock Flash
                    Execute(CByte(Command))
                End SyncLock
            Catch ex As EndOfStreamException
                Exit While
            End Try
            Output.Flush()
            Command = Input.ReadByte()
        End While
        If DumpFile <> "" Then Dump()
        Return 0
    End Function

    Sub DumpWhenQuiet()
        Do
            Thread.Sleep(100)
            SyncLock Flash
                If Dirty AndAlso Now.Subtract(LastChange).TotalMilliseconds > 200 Then Dump()
            End SyncLock
        Loop
    End Sub

    Sub Dump()
        File.WriteAllBytes(DumpFile & ".tmp", Flash)
        If File.Exists(DumpFile) Then File.Delete(DumpFile)
        File.Move(DumpFile & ".tmp", DumpFile)
        Dirty = False
    End Sub

    Sub Execute(ByVal Command As Byte)
        If Command = &HD Then
            InReset = False
            Reply(NE)
            Return
        End If
        ' After a reset the monitor waits for a CR; bytes before it are lost.
        If InReset Then Return
        Dim RegisterCommand As Boolean = (Command >= &HA9 AndAlso Command <= &HAF) OrElse Command = &HB2
        If RegisterCommand AndAlso Status = UPR Then
            Skip(Command)
            ' A refused register read keeps its reply's length, so the error byte stands where it is read.
            If Command = &HA9 Then Send(New Byte(10) {})
            Reply(CNAR)
            Return
        End If
        Select Case Command
            Case &HA1
                Dim Address As Integer = Word()
                Send(Peek(Address))
                Reply(NE)
            Case &HA2
                Dim Address As Integer = Word()
                Dim Data As Byte = Take()
                If IsFlash(Address) Then
                    Reply(BWANM)
                Else
                    Poke(Address, Data)
                    Reply(NE)
                End If
            Case &HA3, &HA5
                If Command = &HA3 Then NextAddress = Word() Else NextAddress += 2
                Send(Peek(NextAddress), Peek(NextAddress + 1))
                Reply(NE)
            Case &HA4, &HA6
                If Command = &HA4 Then NextAddress = Word() Else NextAddress += 2
                Poke(NextAddress, Take())
                Poke(NextAddress + 1, Take())
                Reply(NE)
            Case &HA7
                Dim Address As Integer = Word()
                Dim Length As Integer = Take()
                For i As Integer = 0 To Length
                    Send(Peek(Address + i))
                Next
                Reply(NE)
            Case &HA8
                Dim Address As Integer = Word()
                Dim Length As Integer = Take()
                For i As Integer = 0 To Length
                    Poke(Address + i, Take())
                Next
                Reply(NE)
            Case &HA9
                For Each Value As Integer In Regs
                    Send(CByte(Value \ 256), CByte(Value Mod 256))
                Next
                Send(CCR)
                Reply(NE)
            Case &HAA To &HAE
                ' WSP, WPC, WY, WX, WD in the order Regs holds them
                Regs(Command - &HAA) = Word()
                Reply(NE)
            Case &HAF
                CCR = Take()
                Reply(NE)
            Case &HB1
                Status = UPR
            Case &HB2
                Status = TUP
                Reply(NE)
            Case &HB3
                Status = UPH
                Reply(NE)
            Case &HB4
                Status = CRE
                InReset = True
                Send(System.Text.Encoding.ASCII.GetBytes("HC12 serial monitor stand-in" & vbCrLf))
                Send(0)
            Case &HB6
                EraseFlash()
                Changed()
                Reply(NE)
            Case &HB7
                Send(0, CByte(DeviceID \ 256), CByte(DeviceID Mod 256))
                Reply(NE)
            Case &HB8
                For i As Integer = 0 To 16383
                    Flash((Ram(&H30) And &H3F) * 16384 + i) = &HFF
                Next
                Changed()
                Reply(NE)
            Case &HB9
                For i As Integer = &H400 To &HFFF
                    Ram(i) = &HFF
                Next
                Reply(NE)
            Case Else
                Reply(CNR)
        End Select
    End Sub

    ' Operands of a register command refused in run mode are read and dropped.
    Sub Skip(ByVal Command As Byte)
        If Command >= &HAA AndAlso Command <= &HAE Then Word()
        If Command = &HAF Then Take()
    End Sub

    Sub EraseFlash()
        For i As Integer = 0 To Flash.Length - 1
            Flash(i) = &HFF
        Next
    End Sub

    Sub Changed()
        Dirty = True
        LastChange = Now
    End Sub

    Function IsFlash(ByVal Address As Integer) As Boolean
        Return (Address And &HFFFF) >= &H4000
    End Function

    Function FlashIndex(ByVal Address As Integer) As Integer
        Address = Address And &HFFFF
        If Address < &H8000 Then Return &H3E * 16384 + Address - &H4000
        If Address < &HC000 Then Return (Ram(&H30) And &H3F) * 16384 + Address - &H8000
        Return &H3F * 16384 + Address - &HC000
    End Function

    Function Peek(ByVal Address As Integer) As Byte
        If IsFlash(Address) Then Return Flash(FlashIndex(Address))
        Return Ram(Address And &HFFFF)
    End Function

    ' Programming flash can only clear bits, as on the chip; an erase sets them again.
    Sub Poke(ByVal Address As Integer, ByVal Data As Byte)
        If IsFlash(Address) Then
            Flash(FlashIndex(Address)) = Flash(FlashIndex(Address)) And Data
            Changed()
        Else
            Ram(Address And &HFFFF) = Data
        End If
    End Sub

    Function Take() As Byte
        Dim Value As Integer = Input.ReadByte()
        If Value < 0 Then Throw New EndOfStreamException()
        Return CByte(Value)
    End Function

    Function Word() As Integer
        Return Take() * 256 + Take()
    End Function

    Sub Send(ByVal ParamArray Data() As Byte)
        Output.Write(Data, 0, Data.Length)
    End Sub

    Sub Reply(ByVal ErrorCode As Byte)
        Send(ErrorCode, Status, GT)
    End Sub
End Module
