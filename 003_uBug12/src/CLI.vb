''' <summary>
''' The console's command interpreter: takes a typed line, drives the board through SerMonInt and
''' returns the text to show. Numbers are hexadecimal.
''' </summary>
Public Class CLI
    ''' <summary>
    ''' Serial link to the board's monitor; every command and both loaders reach the target only
    ''' through it.
    ''' </summary>
    Public SerMonInt As New SerMon
    ''' <summary>
    ''' Set only after Init returns, so a port that fails to open leaves the previous number in
    ''' place.
    ''' </summary>
    Public ComPort As Integer
    ''' <summary>
    ''' Parent window for the file dialog that Load shows.
    ''' </summary>
    Private Owner As Bug12

    Public Sub New(ByVal Owner As Bug12)
        Me.Owner = Owner
    End Sub

    ''' <summary>
    ''' Parses the line, dispatches on its first word and returns the text to display; any exception
    ''' from parsing or from the monitor becomes an "Error:" line, so callers always get a string
    ''' back.
    ''' </summary>
    Public Function Command(ByVal Line As String) As String
        Dim Words As New Parser(Line)
        Try
            Select Case Words.Command
                Case "COM"
                    ' Port numbers run from 0 to FF hexadecimal, so "COM 10" opens port 16.
                    Dim Port As Integer = Number(Words, 1, &HFF)
                    SerMonInt.Init(Port)
                    ComPort = Port
                    Return "Connected to COM" & Port & vbCrLf
                Case "MD"
                    Dim Address As Integer = Number(Words, 1, &HFFFF)
                    Dim Length As Integer = 16
                    ' Length is a count from 1 to 100 hex, and ReadBlock gets the count minus one
                    ' as a byte, so "MD 1000 20" passes 1F and 100 passes FF; zero is refused
                    ' because it would give -1.
                    If Words.ParamCount >= 2 Then Length = Number(Words, 2, &H100)
                    If Length = 0 Then Throw New FormatException("Bad number: " & Words.Param(2))
                    Return Dump(Address, SerMonInt.ReadBlock(Address, CByte(Length - 1)), Length)
                Case "MM", "MMW"
                    Dim Address As Integer = Number(Words, 1, &HFFFF)
                    ' Checks only that a first value exists, so "MM 1000" fails before anything is
                    ' written; later values are checked one by one as the loop reaches them, and
                    ' writes already made stay in place if one is rejected.
                    Number(Words, 2, &HFFFF) ' at least one value
                    ' MM writes bytes and steps one address, and MMW writes words and steps two:
                    ' "MMW 2000 1234 5678" writes at 2000 and 2002.
                    For i As Integer = 2 To Words.ParamCount
                        If Words.Command = "MM" Then
                            SerMonInt.WriteByte(Address, CByte(Number(Words, i, &HFF)))
                            Address += 1
                        Else
                            SerMonInt.WriteWord(Address, Number(Words, i, &HFFFF))
                            Address += 2
                        End If
                    Next
                    Return "OK" & vbCrLf
                Case "RD"
                    Return Registers()
                Case "RM"
                    ' The value is checked against FFFF before the register name is looked at; CCR
                    ' then reads it again against FF, so "RM CCR 100" is refused.
                    Dim Value As Integer = Number(Words, 2, &HFFFF)
                    Select Case Words.Param(1)
                        Case "PC" : SerMonInt.WritePC(Value)
                        Case "SP" : SerMonInt.WriteSP(Value)
                        Case "X" : SerMonInt.WriteIX(Value)
                        Case "Y" : SerMonInt.WriteIY(Value)
                        Case "D" : SerMonInt.WriteD(Value)
                        Case "CCR" : SerMonInt.WriteCCR(CByte(Number(Words, 2, &HFF)))
                        Case Else : Return "Unknown register: " & Words.Param(1) & vbCrLf
                    End Select
                    ' Reads the registers back so the reply shows what the target now holds.
                    Return Registers()
                Case "G"
                    ' An address given to G is written to PC before the run starts; without one,
                    ' Go is issued with PC unchanged.
                    If Words.ParamCount >= 1 Then SerMonInt.WritePC(Number(Words, 1, &HFFFF))
                    SerMonInt.Go()
                    Return "Running" & vbCrLf
                Case "T"
                    SerMonInt.Trace()
                    Return Registers()
                Case "H"
                    SerMonInt.Halt()
                    Return "Halted" & vbCrLf
                Case "RESET"
                    SerMonInt.Reset()
                    Return "Target reset" & vbCrLf
                Case "BR"
                    Dim Address As Integer = Number(Words, 1, &HFFFF)
                    Dim Page As Integer = 0
                    ' Page defaults to 0 when only an address is given.
                    If Words.ParamCount >= 2 Then Page = Number(Words, 2, &HFF)
                    SerMonInt.Breakpoint(Address, CByte(Page))
                    Return "Breakpoint at " & Hex(Address) & " page " & Hex(Page) & vbCrLf
                Case "ERASE"
                    SerMonInt.EraseAll()
                    Return "Flash erased" & vbCrLf
                Case "DEVICE"
                    Return SerMonInt.DeviceInfo() & vbCrLf
                Case "HELP"
                    Return Help()
                Case Else
                    Return "Unknown command: " & Words.Command & vbCrLf
            End Select
        Catch ex As Exception
            Return "Error: " & ex.Message & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' Parameter Index as a hexadecimal number up to Largest.
    ''' </summary>
    Private Function Number(ByVal Words As Parser, ByVal Index As Integer, ByVal Largest As Integer) As Integer
        ' A number must be one to four uppercase hex digits. Trimming every hex digit from both
        ' ends leaves text only when some other character is present, so "1G" and lowercase "ff"
        ' both fail.
        Dim Text As String = Words.Param(Index)
        If Index > Words.ParamCount OrElse Text = "" OrElse Text.Length > 4 OrElse Text.Trim("0123456789ABCDEF".ToCharArray()) <> "" Then
            Throw New FormatException("Bad number: " & Text)
        End If
        Dim Value As Integer = VelreLinMath.HexToInt(Text)
        ' Four digits cap a value at FFFF, and Largest narrows it further, so "100" given for a
        ' byte field is refused.
        If Value > Largest Then Throw New FormatException("Bad number: " & Text)
        Return Value
    End Function

    ''' <summary>
    ''' Lays the bytes out sixteen per row, each row led by its four-digit address: Address 1000
    ''' with Length 20 hex gives rows at 1000 and 1010.
    ''' </summary>
    Private Function Dump(ByVal Address As Integer, ByVal Data() As Byte, ByVal Length As Integer) As String
        Dim Text As New System.Text.StringBuilder
        For i As Integer = 0 To Length - 1
            If i Mod 16 = 0 Then Text.Append(Hex(Address + i).PadLeft(4, "0"c) & " ")
            Text.Append(" " & Hex(Data(i)).PadLeft(2, "0"c))
            ' Ends a row after every sixteenth byte and after the last one, so a short final row
            ' is still closed.
            If i Mod 16 = 15 OrElse i = Length - 1 Then Text.Append(vbCrLf)
        Next
        Return Text.ToString()
    End Function

    Private Function Registers() As String
        Dim Regs As SerMon.RegType = SerMonInt.ReadRegs()
        Dim Flags As String = ""
        ' Walking from bit 7 down to bit 0 puts each flag under its letter in the SXHINZVC
        ' heading.
        For Bit As Integer = 7 To 0 Step -1
            Flags &= VelreLinMath.BitSet(Regs.CCR, CByte(Bit))
        Next
        Return "PC=" & Hex(Regs.PC).PadLeft(4, "0"c) & " SP=" & Hex(Regs.SP).PadLeft(4, "0"c) & " X=" & Hex(Regs.IX).PadLeft(4, "0"c) &
               " Y=" & Hex(Regs.IY).PadLeft(4, "0"c) & " D=" & Hex(Regs.D).PadLeft(4, "0"c) & vbCrLf & "CCR=SXHINZVC " & Flags & vbCrLf
    End Function

    Public Function Help() As String
        Return "COM n              connect to port n" & vbCrLf &
               "MD addr [len]      memory display" & vbCrLf &
               "MM addr byte ...   memory modify bytes" & vbCrLf &
               "MMW addr word ...  memory modify words" & vbCrLf &
               "RD                 register display" & vbCrLf &
               "RM reg value       register modify (PC, SP, X, Y, D, CCR)" & vbCrLf &
               "G [addr]           go" & vbCrLf &
               "T                  trace one instruction" & vbCrLf &
               "H                  halt" & vbCrLf &
               "RESET              reset the target" & vbCrLf &
               "BR addr [page]     breakpoint" & vbCrLf &
               "ERASE              erase all flash" & vbCrLf &
               "DEVICE             device info" & vbCrLf &
               "HELP               this list" & vbCrLf
    End Function

    ''' <summary>
    ''' Both loaders share Load and differ only in the file reader object, the label shown during
    ''' progress and the file filter.
    ''' </summary>
    Public Function FLoad() As String
        Return Load(New LinearS2, "Linear", "S2 files (*.s2)|*.s2;*.S2|All files (*.*)|*.*")
    End Function

    Public Function FLoad2() As String
        Return Load(New BankedS2, "Banked", "S19 files (*.s19;*.s2)|*.s19;*.s2;*.S19;*.S2|All files (*.*)|*.*")
    End Function

    ''' <summary>
    ''' Erases the flash, then writes every 256-byte block that holds data through the page
    ''' register at &amp;H30; of the last page only the upper 128 bytes are sent.
    ''' </summary>
    Private Function Load(ByVal S2 As Object, ByVal Kind As String, ByVal Filter As String) As String
        Dim Dialog As New OpenFileDialog
        Dialog.Filter = Filter
        ' A cancelled dialog returns before anything on the target changes.
        If Dialog.ShowDialog(Owner) <> DialogResult.OK Then Return "Load cancelled" & vbCrLf
        Dim Progress As New frmMsg
        Try
            Progress.Show()
            Progress.lblStatus.Text = "Erasing Flash..."
            Progress.Refresh()
            ' The file is read before the erase, so a file that fails to load ends in "Load
            ' failed" with the flash left as it was.
            S2.LoadS2(Dialog.FileName)
            SerMonInt.EraseAll()
            ' Starts from the page the target already has selected, so a first block on that page
            ' needs no page write.
            Dim CPage As Byte = SerMonInt.ReadByte(&H30)
            Dim CData(127) As Byte
            ' Walks the 1 MB image in 256-byte steps, 4096 blocks in all.
            For I As Integer = 0 To 1024 * 1024 - 1 Step 256
                ' Current is late bound: Programmable, PPage, StartAddress, Data and ByteCount are
                ' looked up at run time on whatever GetWordBlock returns.
                Dim Current As Object = S2.GetWordBlock(I)
                ' The status line changes once per 16 KB page, which is every 64 blocks.
                If I Mod 16384 = 0 Then
                    Progress.lblStatus.Text = "Loading " & Kind & " " & Hex(I)
                    Progress.Refresh()
                End If
                If Current.Programmable Then
                    ' Writes the page register only when a block's page differs from the last one
                    ' written.
                    If Current.PPage <> CPage Then
                        SerMonInt.WriteByte(&H30, CByte(Current.PPage))
                        CPage = Current.PPage
                    End If
                    ' Only the final block, at FFF00, takes this path: its upper half goes to
                    ' StartAddress + C000 + 80 with a length argument of 127.
                    If I = 1024 * 1024 - 256 Then
                        Array.Copy(Current.Data, 128, CData, 0, 128)
                        SerMonInt.WriteBlock(Current.StartAddress + 49152 + 128, 127, CData)
                    Else
                        ' Every other block goes into the paged window at StartAddress + 8000,
                        ' with the block's own byte count.
                        SerMonInt.WriteBlock(Current.StartAddress + 32768, CShort(Current.ByteCount), Current.Data)
                    End If
                End If
            Next
            Return "Loaded " & Dialog.FileName & vbCrLf
        Catch ex As Exception
            Return "Load failed: " & ex.Message & vbCrLf
        Finally
            ' Closes the progress window whether the load succeeds, fails or returns early inside
            ' the Try.
            Progress.Close()
        End Try
    End Function
End Class
