''' <summary>
''' Drives a debug monitor on a target board over a serial port. Each command sends one command
''' byte, sometimes followed by address or data bytes, then parses a fixed-length reply. Init must
''' run first: it opens and configures the port, and every other command uses that same serial
''' object. Most replies end with an error byte, a status byte and a prompt byte. Each command
''' stores the first two in the public ErrorCode and MonitorStatus fields and throws
''' ApplicationException when the error is not NE or the prompt is missing.
''' </summary>
Public Class SerMon
    ''' <summary>
    ''' Register snapshot filled by ReadRegs. The five 16-bit fields are each built from two reply
    ''' bytes, high byte first, and CCR is a single byte.
    ''' </summary>
    Public Structure RegType
        Dim SP As Integer
        Dim PC As Integer
        Dim IY As Integer
        Dim IX As Integer
        Dim D As Integer
        Dim CCR As Byte
    End Structure
    Public Structure DeviceType
        Dim ID As Integer
        Dim PartName As String
        Dim MaskSet As String
        Dim PPageLoc As Integer
        Dim FlashPageCount As Byte
    End Structure
    ''' <summary>
    ''' Compared against the error byte of each parsed reply. Any value other than NE makes the
    ''' command throw with the text from ErrorText, except in Init, which only stores it.
    ''' </summary>
    Public Enum Errors As Byte
        'Error Codes
        NE = &HE0       'No Error
        CNR = &HE1      'Command Not Recognized
        CNAR = &HE2     'Command Not Allowed in Run Mode
        SPOR = &HE3     'Stack Pointer Out of Range
        ISP = &HE4      'Write to Stack with Invalid SP Value
        BWANM = &HE5    'Byte Write Access to Nonvolatile Memory
        FEE = &HE6      'Flash or Eeprom Programming Error
    End Enum
    ''' <summary>
    ''' Matched exactly by MonitorStatusDisc; a status byte not listed here yields no description.
    ''' </summary>
    Public Enum Status As Byte
        'Monitor Status Codes 
        MA = &H0        'Monitor Active
        UPR = &H1       'User Program Running
        UPH = &H2       'User Program Halted
        TUP = &H4       'Trace Command Returned
        CRE = &H8       'Cold Reset Executed
        WRE = &HC       'Warm Reset Executed
        NC = &HF        'No Connection
    End Enum
    ''' <summary>
    ''' Sent alone by Init, and by Reset after its zero byte, to make the monitor answer with its
    ''' error, status and prompt bytes.
    ''' </summary>
    Private Const CR As Byte = &HD
    ''' <summary>
    ''' Expected as the last byte of every checked reply; any other byte in that position raises
    ''' "Prompt not returned".
    ''' </summary>
    Private Const GT As Byte = &H3E
    ''' <summary>
    ''' Timeouts in the units of the Rs232 class. ShortTimeOut is set by Init and restored after
    ''' each erase; LongTimeOut is in force only while an erase command waits for its reply.
    ''' </summary>
    Private Const ShortTimeOut = 300
    Private Const LongTimeOut = 4000

    'Common Monitor Commands 
    Private Const RB As Byte = &HA1     'Read Byte
    Private Const WB As Byte = &HA2     'Write Byte
    Private Const RW As Byte = &HA3     'Read Word
    Private Const WW As Byte = &HA4     'Write Word
    Private Const RN As Byte = &HA5     'Read Next Byte/Word
    Private Const WN As Byte = &HA6     'Write Next Byte/Word
    Private Const RBLK As Byte = &HA7   'Read Block
    Private Const WBLK As Byte = &HA8   'Write Block
    Private Const RR As Byte = &HA9     'Read Regs
    Private Const WSP As Byte = &HAA    'Write SP
    Private Const WPC As Byte = &HAB    'Write PC
    Private Const WY As Byte = &HAC     'Write Y
    Private Const WX As Byte = &HAD     'Write X
    Private Const WD As Byte = &HAE     'Write D
    Private Const WCCR As Byte = &HAF   'Write CCR

    'Run Pointer Commands
    Private Const G As Byte = &HB1      'Go From Current PC
    Private Const TRC As Byte = &HB2    'Trace From Current PC
    Private Const HLT As Byte = &HB3    'Halt User Program
    Private Const RST As Byte = &HB4    'Reset Target 

    'Erase Commands
    Private Const EA As Byte = &HB6     'Erase All
    Private Const DI As Byte = &HB7     'Device ID
    Private Const EFP As Byte = &HB8    'Erase Flash Page
    Private Const EE As Byte = &HB9     'Erase EEProm

    'Device IDs
    Private Const Dx256Rev20 = &H10             'MC9S12Dx256 Rev 2.0                                               0x0010
    Private Const Dx256Rev21 = &H11             'MC9S12Dx256 Rev 2.1                                               0x0011
    Private Const Dx256Rev22 = &H12             'MC9S12Dx256 Rev 2.2                                               0x0012 
    Private Const Dx256Rev40 = &H30             'MC9S12Dx256 Rev 4.0                                               0x0030 
    Private Const Dx128Rev10 = &H100            'MC9S12Dx128 Rev 1.0                                               0x0100 
    Private Const Dx128Rev20 = &H110            'MC9S12Dx128 Rev 2.0                                               0x0110 
    Private Const Dx64Rev10 = &H200             'MC9S12Dx64 Rev 1.0                                                0x0200 
    Private Const Dx64Rev20 = &H201             'MC9S12Dx64 Rev 2.0                                                0x0201 
    Private Const DP256or512 = &H400            'MC9S12DP256/512 Rev 1.0                                           0x0400 
    Private Const H128or256 = &H1000            'MC9S12H128/256 Rev 1.0                                            0x1000 
    Private Const C32 = &H3300                  'MC9S12C32 Rev 1.0                                                 0x3300 
    Private Const E128Rev10 = &H5100            'MC9S12E128 Rev 1.0                                                0x5100 
    Private Const E64or128Rev21 = &H5102        'MC9S12E64/128 Rev 2.1                                             0x5102

    ''' <summary>
    ''' One port shared by all commands. Each command clears its input buffer before writing, so
    ''' bytes left from an earlier exchange are not parsed as the new reply.
    ''' </summary>
    Private WithEvents serial As Rs232
    ''' <summary>
    ''' Error byte from the most recent parsed reply. Go leaves it unchanged because it reads no
    ''' reply.
    ''' </summary>
    Public ErrorCode As Errors
    ''' <summary>
    ''' Stored after the error check in most commands, but before it in Init and EraseAll.
    ''' </summary>
    Public MonitorStatus As Status
    Public MonitorRunning As Boolean

    ''' <summary>
    ''' Creates the port object without opening it. MonitorStatus starts as NC, so it reads "No
    ''' Connection" until a reply is parsed.
    ''' </summary>
    Public Sub New()
        serial = New Rs232
        MonitorStatus = Status.NC
    End Sub
    ''' <summary>
    ''' Closes only an open port, so repeated calls do nothing further.
    ''' </summary>
    Public Function ClosePort()
        If serial.IsOpen Then serial.Close()
    End Function
    ''' <summary>
    ''' Configures the port for 115200 baud, 8 data bits, one stop bit, no parity and no XON/XOFF,
    ''' opens the given port number, then sends CR and expects a 3-byte reply. An error byte other
    ''' than NE is stored but not thrown here; only a wrong prompt byte throws. An already open port
    ''' is closed first, so calling Init again reopens it.
    ''' </summary>
    Public Function Init(ByVal comport As Integer)
        Dim inputstream(2) As Byte
        If serial.IsOpen Then serial.Close()
        Try
            serial.BaudRate = 115200
            serial.UseXonXoff = False
            serial.DataBit = 8
            serial.StopBit = Rs232.DataStopBit.StopBit_1
            serial.Parity = Rs232.DataParity.Parity_None
            serial.Timeout = SerMon.ShortTimeOut
            serial.Port = comport
            If serial.IsOpen = False Then serial.Open()
            ' Discards bytes received before this handshake, so the 3-byte read sees only the
            ' reply to CR.
            serial.ClearInputBuffer()
            serial.Write(Chr(CR))
            serial.Read(3)
            inputstream = serial.InputStream
            ' The reply to CR is 3 bytes: byte 0 is the error, byte 1 status and byte 2 the prompt.
            ErrorCode = inputstream(0)
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends RB and two address bytes, then reads 4 bytes: the value, error, status and prompt. The
    ''' value reaches the caller only when the error byte is NE and the prompt is present; otherwise
    ''' the call throws.
    ''' </summary>
    Public Function ReadByte(ByVal address As Integer) As Byte
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = RB
            ' Both address bytes come from VelreLinMath.IntToBin, with element 0 sent first. Every
            ' address-taking command in this class builds them the same way.
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(4)
            inputstream = Me.serial.InputStream
            ReadByte = inputstream(0)
            ErrorCode = inputstream(1)
            If Not Me.ErrorCode = Errors.NE Then Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(2)
            If Not inputstream(3) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True whenever it returns at all. Each failure sets the result to False but then
    ''' leaves by exception, so callers must catch rather than test the result.
    ''' </summary>
    Public Function WriteByte(ByVal address As Integer, ByVal data As Byte) As Boolean
        WriteByte = True
        Dim inputstream(4) As Byte
        Dim outputstream(3) As Byte
        Try
            outputstream(0) = WB
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            outputstream(3) = data
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            ' Write commands get only the 3-byte trailer back: error, status and prompt, with no
            ' echoed data.
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteByte = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteByte = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteByte = False
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The value arrives high byte first, so a reply of &amp;H12, &amp;H34 yields 18*256 + 52 =
    ''' 4660 (&amp;H1234). Error, status and prompt bytes follow.
    ''' </summary>
    Public Function ReadWord(ByVal address As Integer) As Integer
        Dim inputstream(5) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = RW
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(5)
            inputstream = Me.serial.InputStream
            ReadWord = inputstream(0) * 256 + inputstream(1)
            ErrorCode = inputstream(2)
            If Not Me.ErrorCode = Errors.NE Then Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(3)
            If Not inputstream(4) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends data before data1 after the address. A caller holding a 16-bit value therefore passes
    ''' its high byte as data to match the Integer overload.
    ''' </summary>
    Public Function WriteWord(ByVal address As Integer, ByVal data As Byte, ByVal data1 As Byte) As Boolean
        WriteWord = True
        Dim inputstream(4) As Byte
        Dim outputstream(4) As Byte
        Try
            outputstream(0) = WW
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            outputstream(3) = data
            outputstream(4) = data1
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteWord = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteWord = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteWord = False
            Throw ex
        End Try
    End Function
    Public Function WriteWord(ByVal address As Integer, ByVal data As Integer) As Boolean
        WriteWord = True
        Dim inputstream(4) As Byte
        Dim outputstream(4) As Byte
        Try
            outputstream(0) = WW
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            ' Splits data into two bytes, high first; data must lie in 0..65535 or CByte
            ' overflows. For 4660 (&H1234): 4660 \ 256 = 18 (&H12) and 4660 - 18*256 = 52 (&H34).
            outputstream(3) = CByte(data \ 256)
            outputstream(4) = CByte(data - (data \ 256) * 256)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteWord = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteWord = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteWord = False
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends RN with no address and parses the same 5-byte reply as ReadWord: two value bytes high
    ''' first, then error, status and prompt.
    ''' </summary>
    Public Function ReadNext() As Integer
        Dim inputstream(5) As Byte
        Dim outputstream(0) As Byte
        Try
            outputstream(0) = RN
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)

            Me.serial.Read(5)

            inputstream = Me.serial.InputStream
            ReadNext = inputstream(0) * 256 + inputstream(1)
            ErrorCode = inputstream(2)
            If Not Me.ErrorCode = Errors.NE Then Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(3)
            If Not inputstream(4) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends WN followed by data then data1, with no address, and checks the 3-byte error, status
    ''' and prompt reply.
    ''' </summary>
    Public Function WriteNext(ByVal data As Byte, ByVal data1 As Byte) As Boolean
        WriteNext = True
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = WN
            outputstream(1) = data
            outputstream(2) = data1
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteNext = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))

            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteNext = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteNext = False
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a 257-element array whose first length+1 entries hold the block; the rest stay zero.
    ''' The reply carries length+1 data bytes, then error, status and prompt. For length = 3 it
    ''' reads 7 bytes: data in 0..3, error at 4, status at 5, prompt at 6.
    ''' </summary>
    Public Function ReadBlock(ByVal address As Integer, ByVal length As Byte) As Byte()
        Dim DataByte As Integer
        Dim inputstream(256) As Byte
        Dim returnstream(259) As Byte
        Dim outputstream(3) As Byte
        Try
            outputstream(0) = RBLK
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            outputstream(3) = length
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            ' 3 + length + 1 covers the length+1 data bytes plus the three trailer bytes.
            Me.serial.Read(3 + length + 1)
            returnstream = Me.serial.InputStream
            ' Copies indices 0 through length inclusive, matching the length+1 data bytes that
            ' precede the error byte.
            For DataByte = 0 To length
                inputstream(DataByte) = returnstream(DataByte)
            Next
            ErrorCode = returnstream(length + 1)
            If Not Me.ErrorCode = Errors.NE Then Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = returnstream(length + 2)
            If Not returnstream(length + 3) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
        ' Reached only when every check above has passed; any failure leaves through the rethrow
        ' instead.
        Return inputstream
    End Function

    ''' <summary>
    ''' Sends WBLK, the address, length as one byte, then data(0) through data(length). So data
    ''' needs at least length+1 elements, and length must lie in 0..255 for the byte conversion. The
    ''' reply is the usual 3-byte trailer.
    ''' </summary>
    Public Function WriteBlock(ByVal address As Integer, ByVal length As Short, ByVal data() As Byte) As Boolean
        WriteBlock = True
        Dim index As Integer
        Dim inputstream(4) As Byte
        ' An upper bound of 3 + length + 1 gives length+5 bytes: four header bytes plus length+1
        ' data bytes.
        Dim outputstream(3 + length + 1) As Byte
        Try
            outputstream(0) = WBLK
            outputstream(1) = VelreLinMath.IntToBin(address)(0)
            outputstream(2) = VelreLinMath.IntToBin(address)(1)
            outputstream(3) = length
            For index = 0 To length
                outputstream(index + 4) = data(index)
            Next
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteBlock = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteBlock = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteBlock = False
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends RR and reads 14 bytes: SP, PC, IY, IX and D as high-byte-first pairs in bytes 0..9,
    ''' CCR in byte 10, then error, status and prompt in bytes 11..13. The fields are filled before
    ''' the error check, but a bad error byte still throws, so the caller never receives them.
    ''' </summary>
    Public Function ReadRegs() As RegType

        Dim inputstream(14) As Byte
        Dim outputstream(0) As Byte
        Try
            outputstream(0) = RR
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(14)
            inputstream = Me.serial.InputStream
            ReadRegs.SP = inputstream(0) * 256 + inputstream(1)
            ReadRegs.PC = inputstream(2) * 256 + inputstream(3)
            ReadRegs.IY = inputstream(4) * 256 + inputstream(5)
            ReadRegs.IX = inputstream(6) * 256 + inputstream(7)
            ReadRegs.D = inputstream(8) * 256 + inputstream(9)
            ReadRegs.CCR = inputstream(10)
            ErrorCode = inputstream(11)
            If Not Me.ErrorCode = Errors.NE Then Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(12)
            If Not inputstream(13) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' WritePC, WriteSP, WriteIY, WriteIX and WriteD share one shape: the command byte plus two
    ''' value bytes from VelreLinMath.IntToBin, then the 3-byte trailer checked for NE and the
    ''' prompt.
    ''' </summary>
    Public Function WritePC(ByVal PC As Integer) As Boolean
        WritePC = True
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = WPC
            outputstream(1) = VelreLinMath.IntToBin(PC)(0)
            outputstream(2) = VelreLinMath.IntToBin(PC)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WritePC = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WritePC = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WritePC = False
            Throw ex
        End Try
    End Function
    Public Function WriteSP(ByVal SP As Integer) As Boolean
        WriteSP = True
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = WSP
            outputstream(1) = VelreLinMath.IntToBin(SP)(0)
            outputstream(2) = VelreLinMath.IntToBin(SP)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteSP = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteSP = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteSP = False
            Throw ex
        End Try
    End Function
    Public Function WriteIY(ByVal IY As Integer) As Boolean
        WriteIY = True
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = WY
            outputstream(1) = VelreLinMath.IntToBin(IY)(0)
            outputstream(2) = VelreLinMath.IntToBin(IY)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteIY = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteIY = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteIY = False
            Throw ex
        End Try
    End Function
    Public Function WriteIX(ByVal IX As Integer) As Boolean
        WriteIX = True
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = WX
            outputstream(1) = VelreLinMath.IntToBin(IX)(0)
            outputstream(2) = VelreLinMath.IntToBin(IX)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteIX = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteIX = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteIX = False
            Throw ex
        End Try
    End Function
    Public Function WriteD(ByVal AD As Integer) As Boolean
        WriteD = True
        Dim inputstream(4) As Byte
        Dim outputstream(2) As Byte
        Try
            outputstream(0) = WD
            outputstream(1) = VelreLinMath.IntToBin(AD)(0)
            outputstream(2) = VelreLinMath.IntToBin(AD)(1)
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteD = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteD = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteD = False
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other register writes, CCR is a single byte, so the command is only two bytes
    ''' long.
    ''' </summary>
    Public Function WriteCCR(ByVal CCR As Byte) As Boolean
        WriteCCR = True
        Dim inputstream(4) As Byte
        Dim outputstream(1) As Byte
        Try
            outputstream(0) = WCCR
            outputstream(1) = CCR
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then WriteCCR = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then WriteCCR = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            WriteCCR = False
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only transmits G. No reply is read, so ErrorCode, MonitorStatus and any bytes the target
    ''' sends stay untouched until the next command clears the input buffer for its own exchange.
    ''' </summary>
    Public Function Go() As Boolean
        Dim outputstream(0) As Byte
        Go = True
        Try
            outputstream(0) = G
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
        Catch ex As Exception
            Go = False
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends TRC and checks the 3-byte trailer like a write command; nothing else is parsed.
    ''' </summary>
    Public Function Trace() As Boolean
        Trace = True
        Dim inputstream(4) As Byte
        Dim outputstream(0) As Byte
        Try
            outputstream(0) = TRC
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then Trace = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then Trace = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Trace = False
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends HLT and checks the same 3-byte trailer as Trace.
    ''' </summary>
    Public Function Halt() As Boolean
        Halt = True
        Dim inputstream(4) As Byte
        Dim outputstream(0) As Byte
        Try
            outputstream(0) = HLT
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then Halt = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then Halt = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Halt = False
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends RST, then discards incoming bytes one at a time until a zero byte arrives. Only then
    ''' does it send CR and check the 3-byte trailer.
    ''' </summary>
    Public Function Reset() As Boolean
        Dim inputstream(3) As Byte
        Dim asciBuf(1) As Byte
        Dim outputstream(0) As Byte
        Reset = True
        ' Primes the loop with a nonzero value so at least one byte is read before the test.
        asciBuf(0) = &H1
        Try
            outputstream(0) = RST
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            While Not asciBuf(0) = 0
                Me.serial.Read(1)
                asciBuf = Me.serial.InputStream
            End While
            ' CR is sent alone, only after the zero byte has been seen.
            outputstream(0) = CR
            Me.serial.Write(outputstream)
            ' No buffer clear precedes this read, so the trailer must be the next bytes after the
            ' CR is answered.
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then Reset = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then Reset = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Reset = False
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Erases with LongTimeOut in force. The timeout is restored to ShortTimeOut on both the
    ''' success path and the exception path.
    ''' </summary>
    Public Function EraseAll() As Boolean
        Dim inputstream(3) As Byte
        Dim outputstream(0) As Byte
        EraseAll = True
        ' Set before the Try so the longer wait applies to the read below.
        Me.serial.Timeout = LongTimeOut
        Try
            outputstream(0) = EA
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)

            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            ' Unlike most commands, status is stored before the error check, so MonitorStatus
            ' reflects this reply even when the call throws.
            MonitorStatus = inputstream(1)

            If Not Me.ErrorCode = Errors.NE Then EraseAll = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            If Not inputstream(2) = GT Then EraseAll = False : Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            ' Restores the short timeout before rethrowing, so later commands are not left with
            ' the long wait.
            Me.serial.Timeout = ShortTimeOut
            EraseAll = False
            Throw ex
        End Try
        Me.serial.Timeout = ShortTimeOut
    End Function
    ''' <summary>
    ''' Sends DI and reads 6 bytes: byte 0 is not used, bytes 1 and 2 form the device ID high first,
    ''' then come error, status and prompt. Bytes &amp;H01 and &amp;H00 give 256 (&amp;H100), which
    ''' DeviceName reports as "MC9S12Dx128 Rev 1.0".
    ''' </summary>
    Public Function DeviceInfo() As String
        Dim inputstream(6) As Byte
        Dim outputstream(0) As Byte

        Try
            outputstream(0) = DI
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(6)
            inputstream = Me.serial.InputStream
            ' The name is computed before the error check, but a bad error byte throws and
            ' discards it. An ID with no match gives Nothing.
            DeviceInfo = DeviceName(inputstream(1) * 256 + inputstream(2))
            ErrorCode = inputstream(3)
            If Not Me.ErrorCode = Errors.NE Then Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(4)
            If Not inputstream(5) = GT Then Throw New ApplicationException("Prompt not returned")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same erase pattern as EraseAll with the EFP command: long timeout during the read, short
    ''' timeout restored on every exit.
    ''' </summary>
    Private Function EraseFlashPage() As Boolean
        EraseFlashPage = True
        Dim inputstream(3) As Byte
        Dim outputstream(0) As Byte
        Me.serial.Timeout = LongTimeOut
        Try
            outputstream(0) = EFP
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)

            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then EraseFlashPage = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then EraseFlashPage = False : Throw New ApplicationException("Prompt not returned")

        Catch ex As Exception
            Me.serial.Timeout = ShortTimeOut
            EraseFlashPage = False
            Throw ex
        End Try
        Me.serial.Timeout = ShortTimeOut
    End Function

    ''' <summary>
    ''' Same long-then-short timeout pattern as EraseFlashPage, using the EE command byte.
    ''' </summary>
    Private Function EraseEEPROM() As Boolean
        EraseEEPROM = True
        Dim inputstream(3) As Byte
        Dim outputstream(0) As Byte
        serial.Timeout = LongTimeOut
        Try
            outputstream(0) = EE
            Me.serial.ClearInputBuffer()
            Me.serial.Write(outputstream)
            Me.serial.Read(3)
            inputstream = Me.serial.InputStream
            ErrorCode = inputstream(0)
            If Not Me.ErrorCode = Errors.NE Then EraseEEPROM = False : Throw New ApplicationException(ErrorText(Me.ErrorCode))
            MonitorStatus = inputstream(1)
            If Not inputstream(2) = GT Then EraseEEPROM = False : Throw New ApplicationException("Prompt not returned")

        Catch ex As Exception
            Me.serial.Timeout = ShortTimeOut
            EraseEEPROM = False
            Throw ex
        End Try
        Me.serial.Timeout = ShortTimeOut
    End Function

    ''' <summary>
    ''' Issues five single writes in order: the address as a word at &amp;H2B and &amp;H2E, the page
    ''' byte at &amp;H2A and &amp;H2D, and &amp;H80 at &amp;H28 last. Each write throws on its own
    ''' failure, leaving the earlier writes already applied on the target.
    ''' </summary>
    Public Function Breakpoint(ByVal iAddress As Integer, ByVal iPage As Byte)
        Try
            ' iAddress is an Integer, so the overload that splits it high byte first is chosen; it
            ' must lie in 0..65535.
            WriteWord(&H2B, iAddress)
            WriteWord(&H2E, iAddress)
            WriteByte(&H2A, iPage)
            WriteByte(&H2D, iPage)
            WriteByte(&H28, &H80)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps an error byte to text for exception messages and ErrorCodeDisc. Any byte outside
    ''' &amp;HE0..&amp;HE6 gives "Unknown Error".
    ''' </summary>
    Private Function ErrorText(ByVal ErCode As Byte) As String
        Select Case ErCode
            Case Errors.NE
                Return "No Error"
            Case Errors.CNR
                Return "Command Not Recognized"
            Case Errors.CNAR
                Return "Command Not Allowed in Run Mode"
            Case Errors.SPOR
                Return "Stack Pointer Out of Range"
            Case Errors.ISP
                Return "Write to Stack with Invalid SP Value"
            Case Errors.BWANM
                Return "Byte Write Access to Nonvolatile Memory"
            Case Errors.FEE
                Return "Flash/EEPROM Error"
            Case Else
                Return "Unknown Error"
        End Select
    End Function
    ''' <summary>
    ''' Has no Case Else, so an unlisted ID falls through and the function returns Nothing.
    ''' </summary>
    Private Function DeviceName(ByVal DeviceID As Integer) As String
        Select Case DeviceID
            Case Dx256Rev20
                Return "MC9S12Dx256 Rev 2.0"
            Case Dx256Rev21
                Return "MC9S12Dx256 Rev 2.1"
            Case Dx256Rev22
                Return "MC9S12Dx256 Rev 2.2"
            Case Dx256Rev40
                Return "MC9S12Dx256 Rev 4.0"
            Case Dx128Rev10
                Return "MC9S12Dx128 Rev 1.0"
            Case Dx128Rev20
                Return "MC9S12Dx128 Rev 2.0"
            Case Dx64Rev10
                Return "MC9S12Dx64 Rev 1.0"
            Case Dx64Rev20
                Return "MC9S12Dx64 Rev 2.0"
            Case DP256or512
                Return "MC9S12DP256/512 Rev 1.0"
            Case H128or256
                Return "MC9S12H128/256 Rev 1.0"
            Case C32
                Return "MC9S12C32 Rev 1.0"
            Case E128Rev10
                Return "MC9S12E128 Rev 1.0"
            Case E64or128Rev21
                Return "MC9S12E64/128 Rev 2.1"
        End Select
    End Function
    ''' <summary>
    ''' Describes the stored status by exact match; a value outside the listed codes returns
    ''' Nothing.
    ''' </summary>
    Public Function MonitorStatusDisc() As String
        Select Case Me.MonitorStatus
            Case Status.MA
                Return "Monitor Active"
            Case Status.UPR
                Return "User Program Running"
            Case Status.UPH
                Return "User Program Halted"
            Case Status.TUP
                Return "Trace Command Returned"
            Case Status.CRE
                Return "Cold Reset Executed"
            Case Status.WRE
                Return "Warm Rest Executed"
            Case Status.NC
                Return "No Connection"
        End Select
    End Function
    ''' <summary>
    ''' Reuses ErrorText on the stored code. Before any reply the code is 0, which reads "Unknown
    ''' Error".
    ''' </summary>
    Public Function ErrorCodeDisc() As String
        Return ErrorText(CByte(ErrorCode))
    End Function
End Class
