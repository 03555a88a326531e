''' <summary>
''' Builds a 1 MB image of paged flash from S1 and S2 record text and hands it back in programming
''' units. LoadS2 passes each line read from a file to LoadLine, which sends it to LoadS2Line or
''' LoadS1Line; both decode hex fields into the shared S2Data array at a linear address. GetWord and
''' GetWordBlock read S2Data back, skip units still &amp;HFF, and split addresses into a 16 KB page
''' and offset.
''' </summary>
Public Class BankedS2
    Const c1MB As Integer = 1024 * 1024
    ''' <summary>
    ''' The upper bound c1MB gives c1MB + 1 elements, indexed directly by linear address.
    ''' </summary>
    Public S2Data(c1MB) As Byte
    Public BlockCount As Integer
    Dim BlockCountInt(4096) As Short

    Public Sub New()
        Dim i As Integer
        'Clear the flash
        For i = 0 To c1MB
            S2Data(i) = &HFF
        Next i
    End Sub

    Public Function LoadLine(ByVal S2LineData As String)
        ' Lines starting with anything else are ignored.
        If Mid(S2LineData, 1, 2) = "S2" Then
            LoadS2Line(S2LineData)
        ElseIf Mid(S2LineData, 1, 2) = "S1" Then
            LoadS1Line(S2LineData)
        End If
    End Function
    Public Function LoadS2Line(ByVal S2LineData As String)
        Dim ByteCount As Integer
        Dim CurrentPosition As Integer
        Dim HexBytePos As Integer
        If Mid(S2LineData, 1, 2) = "S2" Then
            ByteCount = HexToInt(Mid(S2LineData, 3, 2))
            ' Page times 16 KB, less the &H8000 window base, plus the address: page &H30 at &H8000
            ' gives 48 * 16384 - 32768 + 32768 = 786432.
            CurrentPosition = HexToInt(Mid(S2LineData, 5, 2)) * 16384 - 32768 + HexToInt(Mid(S2LineData, 7, 4))
            ' ByteCount covers three address bytes, the data and a checksum; ending at (ByteCount
            ' + 1) * 2 stops before the checksum, which is never stored or checked. ByteCount 5
            ' reads only chars 11-12.
            For HexBytePos = 11 To (ByteCount + 1) * 2 Step 2
                S2Data(CurrentPosition) = HexToInt(Mid(S2LineData, HexBytePos, 2))
                CurrentPosition += 1
            Next HexBytePos
        End If
    End Function
    Public Function LoadS1Line(ByVal S1linedata As String)
        Dim ByteCount As Integer
        Dim CurrentPosition As Integer
        Dim HexBytePos As Integer
        If Mid(S1linedata, 1, 2) = "S1" Then
            ByteCount = HexToInt(Mid(S1linedata, 3, 2))
            CurrentPosition = HexToInt(Mid(S1linedata, 5, 4))
            ' &HC000 maps to 1032192 (page 63, offset 0); below it, &H4000 maps to 1015808 (page
            ' 62).
            If CurrentPosition >= 49152 Then
                CurrentPosition = CurrentPosition + 1032192 - 49152
            Else
                CurrentPosition = CurrentPosition + 1015808 - 16384
            End If
            ' Same stop rule, but with a two-byte address the data starts at char 9.
            For HexBytePos = 9 To (ByteCount + 1) * 2 Step 2
                S2Data(CurrentPosition) = HexToInt(Mid(S1linedata, HexBytePos, 2))
                CurrentPosition += 1
            Next HexBytePos
        End If
    End Function
    Public Function LoadS2(ByVal S2Filename As String)
        Dim S2LineData As String
        Dim FileNumber As Integer
        Try
            FileNumber = FreeFile()
            FileOpen(FileNumber, S2Filename, OpenMode.Input)
            While Not EOF(FileNumber)
                ' Input returns one comma- or newline-delimited field, and hex record lines have
                ' no commas.
                Input(FileNumber, S2LineData)
                LoadLine(S2LineData)
            End While
        Catch
            Throw
        Finally
            ' Runs after success and after the rethrow alike.
            FileClose(FileNumber)
        End Try

    End Function

    Public Structure WordToProgramType
        Dim Programmable As Boolean
        Dim Addresss As Integer
        Dim PPage As Byte
        Dim Data0 As Byte
        Dim Data1 As Byte
    End Structure

    Public Structure WordBlockType
        Dim Programmable As Boolean
        Dim Data() As Byte
        Dim StartAddress As Integer
        Dim PPage As Byte
        Dim ByteCount As Integer
    End Structure

    Public Function GetWord(ByVal LinearS2Address As Integer) As WordToProgramType
        'If the word at address and address +1 = 0xFFFF the returned programmble will = false

        GetWord.Programmable = False

        If (LinearS2Address Mod 2 = 0) Then
            If (S2Data(LinearS2Address) <> &HFF) Or (S2Data(LinearS2Address + 1) <> &HFF) Then
                GetWord.Programmable = True
                GetWord.Data0 = S2Data(LinearS2Address)
                GetWord.Data1 = S2Data(LinearS2Address + 1)
                ' Example: 1032194 gives PPage 63 and Addresss 2.
                GetWord.PPage = LinearS2Address \ (16 * 1024)
                GetWord.Addresss = LinearS2Address Mod (16 * 1024)

            End If
        End If
    End Function

    Public Function GetWordBlock(ByVal LinearS2Address As Integer) As WordBlockType
        Dim I As Integer
        Dim Data(256) As Byte

        'Beginning of a 256 block
        GetWordBlock.Programmable = False

        ' Unaligned addresses return Programmable False with no data.
        If (LinearS2Address Mod 256 = 0) Then
            For I = 0 To 255
                If S2Data(LinearS2Address + I) <> &HFF Then
                    GetWordBlock.Programmable = True
                    ' Forces the scan to end at the first non-&HFF byte.
                    I = 255
                End If
            Next I

            If GetWordBlock.Programmable = True Then
                'Copy the data
                For I = 0 To 255
                    Data(I) = S2Data(LinearS2Address + I)
                Next I
                ' Holds 255, the last index of the 256 copied bytes.
                GetWordBlock.ByteCount = 255
                GetWordBlock.PPage = LinearS2Address \ (16 * 1024)
                GetWordBlock.StartAddress = LinearS2Address Mod (16 * 1024)
                GetWordBlock.Data = Data
            End If
        End If

    End Function



End Class
